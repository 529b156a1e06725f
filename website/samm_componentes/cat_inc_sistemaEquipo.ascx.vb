' Shows, for one equipment catalog record, a grid of its linked systems with one checkbox column
' per version, and saves the checked system-version pairs back. s_enlazar builds the columns and
' binds the rows, then ticks the boxes whose stored link is active. It also narrows the picker
' bus_sistema to systems not yet linked. The template columns are added in code, so Page_Load
' rebuilds them on each request with a positive record id. That lets the accept click read
' checkbox states through f_intV_equipoServicio before s_guardar sends them. Adding a system
' inserts a link and rebinds everything.
Imports System.Data
Imports System.Web.UI
Imports website.samm_controles
Imports website.samm_web
Imports System.Data.Common
Imports System.Web.UI.WebControls
Imports capadatos
Imports capadatos.samm_datos
Namespace samm_componentes
Public Class controles_cat_inc_sistemaEquipo
    Inherits Componente

    ''' <summary>
    ''' Rebuilding here, before the click handlers run, recreates the checkbox controls so their
    ''' posted state can be read in s_guardar; a record id of 0 or less has nothing to show.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        If a_int_idRegistro > 0 Then
            s_crearGrilla()
        End If
    End Sub
    Protected Sub bti_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_aceptar.Click
        s_guardar()
    End Sub
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)
        s_crearGrilla()
        s_enlazarGrilla()
        ' Set after binding, this filter excludes systems that already have an active link to this
        ' record, so the picker offers only systems not yet linked.
        bus_sistema.a_str_filtros = "id not in (select id_sistema from [cat_sistema_catalogo.equipo] where [id_catalogo.equipo]=" & p_id & "  and active=1 group by id_sistema)"
    End Sub
    Private Sub s_crearGrilla()
        ' Versions of this catalog record become the extra columns; systems with an active link to
        ' the record become the rows.
        Dim dtb_versionEquipos As DataTable = samm_datos.cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & a_int_idRegistro, "", "id,versionequipo", web.f_str_empresaActual("cat_catalogo.equipo"))
        Dim dtb_sistemas As DataTable = samm_datos.cat_sistema.f_dttcat_sistemas("id in (select id_sistema from [cat_sistema_catalogo.equipo] where [id_catalogo.equipo]=" & a_int_idRegistro & "  and active=1 group by id_sistema)", "", "id,sistema", web.f_str_empresaActual("cat_catalogo.equipo"))
        Dim bfd As BoundField = New BoundField()
        grd_sistemas.Columns.Clear()
        grd_sistemas.Columns.Add(bfd)
        bfd.DataField = "sistema"

        Dim tcp As TemplateField = New TemplateField()
        tcp.HeaderText = (New cat_catalogo_equipo(a_int_idRegistro, web.f_int_usuarioActual()).a_str_catalogo)
        ' The first checkbox column stands for the catalog record itself and uses version id 0,
        ' which f_intV_equipoServicio later reads back as a system-0 pair.
        tcp.ItemTemplate = New checkboxGrilla(0)
        grd_sistemas.Columns.Add(tcp)
        grd_sistemas.DataSource = dtb_sistemas
        For Each dtr_versionEquipos As DataRow In dtb_versionEquipos.Rows
            tcp = New TemplateField()
            tcp.HeaderText = dtr_versionEquipos("versionequipo")
            tcp.ItemTemplate = New checkboxGrilla(dtr_versionEquipos("id"))
            grd_sistemas.Columns.Add(tcp)
        Next

        grd_sistemas.DataBind()
    End Sub
    Private Sub s_enlazarGrilla()
        Dim dtb_catalogo_equipo_sistema As DataTable = samm_datos.cat_sistema_catalogo_equipo.f_dttcat_sistema_catalogo_equipos("[id_catalogo.equipo]=" & a_int_idRegistro, "", "id_sistema,id_versionequipo,active", web.f_str_empresaActual("cat_catalogo.equipo"))
        Dim chb_check As CheckBox
        For Each dtr_catalogo_equipo As DataRow In dtb_catalogo_equipo_sistema.Rows
            For Each grv_sistema As GridViewRow In grd_sistemas.Rows
                ' Looks up the checkbox by an ID of the form system-version, for example 5-3; a
                ' stored link with no matching checkbox finds Nothing and is skipped.
                chb_check = CType(grv_sistema.FindControl("" & dtr_catalogo_equipo("id_sistema") & "-" & dtr_catalogo_equipo("id_versionequipo")), CheckBox)
                If Not chb_check Is Nothing AndAlso dtr_catalogo_equipo("active") Then
                    chb_check.Checked = True
                End If
            Next
        Next
    End Sub
    Private Sub s_guardar()
        Dim cat_catalogo_equipo_sistema As New cat_sistema_catalogo_equipo(web.f_int_usuarioActual())
        cat_catalogo_equipo_sistema.f_str_actualizarXcatalogo_equipoXSistema(f_intV_equipoServicio, a_int_idRegistro, web.f_str_empresaActual("cat_catalogo.equipo"), web.f_str_licencia(True))
    End Sub
    ''' <summary>
    ''' Returns a 2 by n array with system ids in row 0 and version ids in row 1, one column per
    ''' checked box. For example, with version 3 and the catalog column checked for system 5, the
    ''' columns are (5,3) and (5,0). If nothing is checked, the array keeps its single starting
    ''' column of zeros.
    ''' </summary>
    Private Function f_intV_equipoServicio() As Integer(,)
        Dim dtb_versionEquipos As DataTable = samm_datos.cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & a_int_idRegistro, "", "id,versionequipo", web.f_str_empresaActual("cat_catalogo.equipo"))
        Dim dtb_sistemas As DataTable = samm_datos.cat_sistema.f_dttcat_sistemas("id in (select id_sistema from [cat_sistema_catalogo.equipo] where [id_catalogo.equipo]=" & a_int_idRegistro & "  and active=1 group by id_sistema)", "", "id,sistema", web.f_str_empresaActual("cat_catalogo.equipo"))
        Dim int_contador As Integer = 0
        Dim inv_catalogo_equipo(1, 0) As Integer
        Dim chb_check As CheckBox
        For Each grv_sistema As GridViewRow In grd_sistemas.Rows
            For Each dtr_sistema As DataRow In dtb_sistemas.Rows
                For Each dtr_versionEquipo As DataRow In dtb_versionEquipos.Rows
                    chb_check = CType(grv_sistema.FindControl("" & dtr_sistema("id") & "-" & dtr_versionEquipo("id")), CheckBox)
                    If Not chb_check Is Nothing AndAlso chb_check.Checked = True Then
                        ' ReDim Preserve can only grow the last dimension, which is why each pair
                        ' is stored as a column rather than a row.
                        ReDim Preserve inv_catalogo_equipo(1, int_contador)
                        inv_catalogo_equipo(0, int_contador) = dtr_sistema("id")
                        inv_catalogo_equipo(1, int_contador) = dtr_versionEquipo("id")
                        int_contador = int_contador + 1
                    End If
                Next

                chb_check = CType(grv_sistema.FindControl("" & dtr_sistema("id") & "-0"), CheckBox)
                If Not chb_check Is Nothing AndAlso chb_check.Checked = True Then
                    ReDim Preserve inv_catalogo_equipo(1, int_contador)
                    inv_catalogo_equipo(0, int_contador) = dtr_sistema("id")
                    inv_catalogo_equipo(1, int_contador) = 0
                    int_contador = int_contador + 1
                End If
            Next
        Next

        Return inv_catalogo_equipo
    End Function

    Protected Sub bti_agregar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_agregar.Click
        ' A ValorSeleccionado of 0 or less means nothing was picked, so nothing is inserted, but
        ' the picker and grid are still refreshed.
        If bus_sistema.ValorSeleccionado > 0 Then

            Dim cat_catalogo_equipo_sistema As New cat_sistema_catalogo_equipo(web.f_int_usuarioActual())
            cat_catalogo_equipo_sistema.a_int_id_catalogo_equipo = a_int_idRegistro
            cat_catalogo_equipo_sistema.a_int_id_sistema = bus_sistema.ValorSeleccionado
            cat_catalogo_equipo_sistema.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_sistema"), Nothing)
        End If
        bus_sistema.s_limpiar()
        bus_sistema.s_enlazar()
        ' Rebinding adds the new system as a grid row and drops it from the picker through the
        ' filter set in s_enlazar.
        s_enlazar(a_int_idRegistro)
    End Sub
End Class
End Namespace
