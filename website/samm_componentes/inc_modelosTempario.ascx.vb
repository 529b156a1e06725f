#Region "Informacion"
'Fecha: 24/Junio/2014
'Descripcion: componente que permite asociar modelos 
#End Region
Option Strict On
Option Explicit On

Imports System.Web.UI
Imports capadatos.samm_datos
Imports samm_logica.Miscelanea
Imports website.samm_controles
Imports website.samm_web

Namespace samm_componentes
''' <summary>
''' Code-behind for a component that links equipment models to the record in a_int_idRegistro. It
''' keeps two lists in step: grd_modelo shows the active links, and bum_modelos offers the models
''' not yet linked.
''' </summary>
Public Class controles_cat_inc_modelosTempario
    Inherits Componente

#Region "Eventos"

    ''' <summary>
    ''' Carga inicial
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' On postbacks, the family chosen in the tree narrows the available-models list through a
        ' temporary filter. A value of zero or less clears that filter.
        If IsPostBack Then
            If Me.bus_arbolFamilia.ValorSeleccionado <= 0 Then
                Me.bum_modelos.a_str_filtroTemporal = ""
            Else
                Me.bum_modelos.a_str_filtroTemporal = "cat_catalogo_equipo_id_familia=" & Me.bus_arbolFamilia.ValorSeleccionado
            End If
        Else
            ' Labels and the family tree are filled only on the first request, so they are not
            ' reset on later postbacks.
            s_inicializarControles()
        End If
    End Sub   'Page_Load

    ''' <summary>
    ''' Evento seleccionar elemntos del cuadro de disponibles
    ''' </summary>
    Protected Sub bus_modelos_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bum_modelos.seleccionar
        ' Saving comes before rebinding. Rebinding clears the selection in bum_modelos and
        ' rebuilds its exclusion filter, so the reverse order would save nothing.
        s_guardarSeleccion()
        s_bindModelos()
    End Sub

    Protected Sub btnEliminar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btnEliminar.Click
        Dim obj_configuracionColor As New capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario(web.f_int_usuarioActual())
        ' The grid's selected value is the link row's own "id" column, not the equipment id, so
        ' only that link is deactivated.
        obj_configuracionColor.a_int_id = Me.grd_modelo.a_int_valorSeleccionado
        obj_configuracionColor.a_bol_active = False
        Me.lbl_mensaje.Text = obj_configuracionColor.f_strActivar(Nothing)
        ' Any text returned from the activation call is shown as a message, and the lists are only
        ' refreshed when it is empty.
        If lbl_mensaje.Text = "" Then s_bindModelos()
    End Sub

    Protected Sub btn_configurar_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles btn_configurar.Click
        If grd_modelo.a_int_valorSeleccionado > 0 Then
            CType(Me.Page, website.samm_web.FormularioASPX).popup.a_bol_mostrarSAMM = False
            CType(Me.Page, website.samm_web.FormularioASPX).popup.a_str_control = "cat/pop_configurarTempario.ascx"
            CType(Me.Page, website.samm_web.FormularioASPX).popup.a_str_titulo = website.Resources.res_etiquetas_cat.pop_configurarTempario
            ' The popup receives "link id|record id"; for example, selected link 12 on record 5
            ' gives "12|5". The page hosting this component must be a FormularioASPX, or the casts
            ' throw.
            CType(Me.Page, website.samm_web.FormularioASPX).popup.a_str_parametro = Me.grd_modelo.a_int_valorSeleccionado & "|" & a_int_idRegistro
            CType(Me.Page, website.samm_web.FormularioASPX).popup.a_bol_visible = True
        End If
    End Sub

    Protected Sub grd_modelo_Seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles grd_modelo.Seleccionar
        ' Both buttons start disabled after s_enlazar and become usable only once a grid row is
        ' picked.
        btnEliminar.Enabled = True
        btn_configurar.Enabled = True
    End Sub

#End Region

#Region "Metodos"

    Private Sub s_inicializarControles()
        lbl_modelos.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "agregarEquipos")
        lbl_familia.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_id_familia")
        bus_arbolFamilia.s_enlazar()
    End Sub

    ''' <summary>
    ''' Enlaza los modelos asociados 
    ''' </summary>
    ''' <param name="p_id">identidad del elemento asociado</param>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
        btnEliminar.Enabled = False
        btn_configurar.Enabled = False
        ' Returning false in the client script stops the button from posting back, so only the
        ' popup window opens.
        Me.btn_importar.Attributes("onclick") = "javascript: popup_ventanaNuevo('cat_catalogo_equipo_catalogo_tempario','com');return false;"
        ' With no saved record (p_id of zero or less), there is nothing to link to, so the grid
        ' and delete button are hidden.
        If p_id > 0 Then
            Me.grd_modelo.Visible = True
            btnEliminar.Visible = True
            Me.s_bindModelos()
        Else
            btnEliminar.Visible = False
            Me.grd_modelo.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Enlaza los modelos que estan asociados al tempario
    ''' </summary>
    Public Sub s_bindModelos()
        ' Only active links of this record are listed. The equipment id is aliased as
        ' id_catalogo_equipo, which intV_modelosGuardar reads back from the grid table.
        Me.grd_modelo.s_enlazar(capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario.f_dttcat_catalogo_equipo_catalogo_temparios("active=1 and [id_catalogo.tempario]=" & Me.a_int_idRegistro, "", "id,[id_catalogo.equipo]as id_catalogo_equipo,[cat_catalogo.equipo_catalogo.equipo],cat_catalogo_equipo_codigoInventario,cat_catalogo_equipo_codigoInventario cat_catalogo_codigoInventario,[cat_catalogo.equipo_manejaHorometro],[cat_catalogo.equipo_garantiahoras],[cat_catalogo.equipo_garantiameses],(select subtipoCatalogo from cat_subtipoCatalogo where id=cat_catalogo_equipo_id_subtipoCatalogo) as cat_subtipoCatalogo_subtipoCatalogo", web.f_str_empresaActual("cat_catalogo.equipo")), False)


        bum_modelos.s_limpiar()
        bum_modelos.ValorSeleccionado = ""
        ' Models already actively linked are excluded, so the available list never offers a model
        ' twice.
        bum_modelos.a_str_filtros = "id not in(select [id_catalogo.equipo] from [cat_catalogo.equipo_catalogo.tempario] where [id_catalogo.tempario]=" & Me.a_int_idRegistro & " and active=1)"
        bum_modelos.s_enlazar()
    End Sub

    ''' <summary>
    ''' Persite las relaciones de los modelos seleccionados
    ''' </summary>
    Public Sub s_guardarSeleccion()
        lbl_mensaje.Text = ""
        If Me.bum_modelos.ValorSeleccionado <> "" Then
            Me.lbl_mensaje.Text = New cat_catalogo_equipo_catalogo_tempario(web.f_int_usuarioActual).f_str_actualizarXcatalogo_tempario(intV_modelosGuardar(), Me.a_int_idRegistro, web.f_str_empresaActual("cat_catalogo.equipo_catalogo.tempario"), web.f_str_licencia)

            ' Each model in the new selection is then linked through
            ' f_str_actualizarXtemparioXversionEquipo, using every pair built by
            ' f_intV_temparioVersion. Messages from each call are appended together.
            If Me.lbl_mensaje.Text = "" Then 'Asocia la version 1 del tempario a todas las versiones de los equipos que posea el catalogo
                ' ValorSeleccionado is a comma-separated list of integer ids; CInt fails on any
                ' other piece.
                For Each str_modelo As String In Me.bum_modelos.ValorSeleccionado.Split(","c)
                    lbl_mensaje.Text += New cat_versionEquipo_detalleTempario(web.f_int_usuarioActual).f_str_actualizarXtemparioXversionEquipo(CInt(str_modelo), Me.a_int_idRegistro, f_intV_temparioVersion(CInt(str_modelo), Me.a_int_idRegistro), web.f_str_empresaActual("cat_catalogo.equipo_catalogo.tempario"), web.f_str_licencia)
                Next
            End If
        End If
    End Sub

    Private Function intV_modelosGuardar() As Integer()
        Dim str_modelos As String = bum_modelos.ValorSeleccionado
        ' The new selection is joined with the models already in the grid, so the update receives
        ' the full set. For example, selection "3,7" with grid ids 1 and 2 gives "3,7,1,2".
        str_modelos += "," + f_str_campoToComas(Me.grd_modelo.f_dtt_tabla(), "id_catalogo_equipo", ",")
        ' When the grid adds an empty string, the text ends in a comma, such as "3,7,", which is
        ' trimmed before parsing.
        If str_modelos.EndsWith(",") Then str_modelos = str_modelos.Substring(0, str_modelos.Length - 1) 'Elimina la ultima coma 
        Return f_intV_crearLista(str_modelos)
    End Function

    Private Function f_intV_temparioVersion(ByVal p_int_idCatalogoEquipo As Integer, ByVal p_int_idTempario As Integer) As Integer(,)
        Dim dtt_temparios As DataTable = capadatos.samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("[id_catalogo.tempario]=" & p_int_idTempario, "", "id", web.f_str_empresaActual("cat_detalleTempario"))
        Dim dtt_versiones As DataTable = cat_versionEquipo.f_dttcat_versionEquipos("[id_catalogo.equipo]=" & p_int_idCatalogoEquipo, "", "id", web.f_str_empresaActual("cat_versionequipo"))
        Dim int_iterador As Integer = 0
        ' Row 0 holds detail ids of the given id and row 1 holds version ids of the equipment.
        ' There is one column per pair, so 2 details and 3 versions give 6 columns.
        Dim intV_resultado(1, (dtt_temparios.Rows.Count * dtt_versiones.Rows.Count) - 1) As Integer
        For Each dtr_tempario As DataRow In dtt_temparios.Rows
            For Each dtr_version As DataRow In dtt_versiones.Rows
                ' Preserve may only resize the last dimension; after the loops the width equals
                ' the number of pairs written.
                ReDim Preserve intV_resultado(1, int_iterador)
                intV_resultado(0, int_iterador) = CInt(dtr_tempario("id"))
                intV_resultado(1, int_iterador) = CInt(dtr_version("id"))
                int_iterador += 1
            Next
        Next
        Return intV_resultado
    End Function

#End Region

End Class
End Namespace
