' Builds an equipment search filter from a brand, a family and per-attribute criteria, and hands
' it to the hosting page through the base class's OnAceptar. s_establecerParametro binds the four
' lookup controls. Picking a model or a section calls s_enlazarAtributos, which fills the
' attribute grid and each row's drop-down. On accept, s_capturaFiltro reads each grid row by its
' attribute type, queries the matching equipment ids and raises a "filtroAvanzado" command. The
' grid must already be bound when s_capturaFiltro runs, because it looks up each row's inner
' controls by id.
Option Explicit On
Imports capadatos
Imports controles
Imports samm = capadatos.samm_datos
Imports samm_constantes = capadatos.samm_constantes
Imports samm_cadenas = website.samm_web.web
Imports System.Web.UI.WebControls
Imports website.samm_web

Namespace samm_componentes
''' <summary>
''' Derives from Componente, whose OnAceptar carries the finished filter out of this control.
''' </summary>
Public Class controles_equ_pop_buscarXatributos
    Inherits Componente

    '''<summary>
    '''Control lblFamilia.
    '''</summary>
    Protected WithEvents lblFamilia As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control busFamilia.
    '''</summary>
    Protected WithEvents busFamilia As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lblMarca.
    '''</summary>
    Protected WithEvents lblMarca As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control busMarca.
    '''</summary>
    Protected WithEvents busMarca As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lblAtributos.
    '''</summary>
    Protected WithEvents lblAtributos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_modelo.
    '''</summary>
    Protected WithEvents lbl_modelo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_modeloEquipo.
    '''</summary>
    Protected WithEvents bus_modeloEquipo As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_seccion.
    '''</summary>
    Protected WithEvents lbl_seccion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_seccion.
    '''</summary>
    Protected WithEvents bus_seccion As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control grvAtributos.
    '''</summary>
    Protected WithEvents grvAtributos As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control chb_combinarBusquedaFormulario.
    '''</summary>
    Protected WithEvents chb_combinarBusquedaFormulario As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control btiAceptar.
    '''</summary>
    Protected WithEvents btiAceptar As Global.controles.BotonImagen

    ''' <summary>
    ''' Runs the base setup first. It then points each lookup at its table and binds it, so all four
    ''' lookups have their lists before any selection event can fire.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As System.String)
        MyBase.s_establecerParametro(p_str)

        With busFamilia
            .a_str_tabla = "gen_familia"
            .s_enlazar()
        End With
        With busMarca
            .a_str_tabla = "cat_marca"
            .s_enlazar()
        End With
        With bus_modeloEquipo
            .a_str_tabla = "cat_catalogo.equipo"
            .s_enlazar()
        End With
        With bus_seccion
            .a_str_tabla = "cat_seccionAtributo"
            .s_enlazar()
        End With
        'carga de etiquetas
        chb_combinarBusquedaFormulario.Text = website.samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "combinarBusquedaFormulario")
    End Sub

    ''' <summary>
    ''' Rebuilds the attribute grid from the current model and section and refills every row's
    ''' drop-down. The grid's rows are what s_capturaFiltro later reads.
    ''' </summary>
    Public Sub s_enlazarAtributos()
        Dim lbl As Label

        With grvAtributos
            Dim dtt_atributos As New DataTable
            Dim str_filtroAtributos As String = String.Empty
            ' A ValorSeleccionado of 0 or less counts as no selection, so that condition is left
            ' out.
            If bus_modeloEquipo.ValorSeleccionado > 0 Then
                str_filtroAtributos = "[id_catalogo.equipo]=" & bus_modeloEquipo.ValorSeleccionado & " and "
            End If
            If bus_seccion.ValorSeleccionado > 0 Then
                ' Each piece ends in "and" so the fixed conditions can follow it. For example,
                ' model 7 and section 3 give "[id_catalogo.equipo]=7 and
                ' cat_atributo_id_seccionAtributo = 3 and", followed by the
                ' resaltado/esVariable/type/active clause.
                str_filtroAtributos = str_filtroAtributos & " cat_atributo_id_seccionAtributo = " & bus_seccion.ValorSeleccionado & " and"
            End If
            If str_filtroAtributos <> String.Empty Then
                ' Fetches distinct attributes that are resaltado, not variable, not of type 5 and
                ' active. The columns are aliased id, id_tipoAtributo and atributo.
                dtt_atributos = samm.cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos( _
                    str_filtroAtributos & " cat_atributo_resaltado=1 and cat_atributo_esVariable=0 and [cat_atributo_id_tipoAtributo]<>" & 5 & " and active = 1", _
                    "", _
                    "distinct id_atributo as 'id',[cat_atributo_id_tipoAtributo] as 'id_tipoAtributo',cat_atributo_atributo as 'atributo'", _
                    website.samm_web.web.f_str_empresaActual("cat_catalogo_equipo_atributo"))
                .DataSource = dtt_atributos
                .DataBind()
            Else
                ' With neither model nor section chosen, an empty DataTable is bound, which clears
                ' the grid's rows.
                .DataSource = dtt_atributos
                .DataBind()
            End If
        End With

        'listas desplegables
        Dim dtt_opciones As DataTable = samm.equ_opcionAtributo.f_dttequ_opcionAtributos("", "", "id,id_atributo,opcionAtributo as opcion", website.samm_web.web.f_str_empresaActual("equ_opcionAtributo"))
        ' Loads the options of every attribute in one query. The view is then refiltered for each
        ' row instead of querying once per row.
        Dim dv_opciones As New DataView(dtt_opciones, "", "", DataViewRowState.CurrentRows)
        For Each grv_row As GridViewRow In grvAtributos.Rows
            lbl = CType(grv_row.FindControl("lbl"), Label)
            Dim drp As DropDownList = CType(grv_row.FindControl("drp"), DropDownList)
            ' The hidden label "lbl" holds the attribute id. ToTable copies only the rows that
            ' pass the filter, so each drop-down gets its own source.
            dv_opciones.RowFilter = "id_atributo=" & lbl.Text
            drp.DataSource = dv_opciones.ToTable
            drp.DataTextField = "opcion"
            drp.DataValueField = "id"
            drp.DataBind()
            ' The placeholder's value is "0", and s_capturaFiltro treats 0 as "no choice" for that
            ' attribute.
            drp.Items.Insert(0, New ListItem(Resources.res_controles.seleccione, "0"))
            drp.SelectedValue = "0"
        Next
    End Sub

    Protected Sub btiAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        s_capturaFiltro()
    End Sub

    ''' <summary>
    ''' Builds two strings. str_filtro gets pieces that each start with "and" and are joined as AND
    ''' conditions. str_filtroSinFormato is a readable summary whose pieces each start with a comma.
    ''' The leading "and " and the leading comma are cut off before the event is raised.
    ''' </summary>
    Public Sub s_capturaFiltro()
        Dim str_filtro As String = ""
        Dim str_filtroSinFormato As String = ""

        If busMarca.ValorSeleccionado > 0 Then
            str_filtro = str_filtro & "and [cat_catalogo.equipo_id_marca]=" & busMarca.ValorSeleccionado
            ' The summary shows the brand's name, loaded from cat_marca, rather than its id.
            str_filtroSinFormato = "," & Resources.res_metadata.cat_marca_marca & " = " & New capadatos.samm_datos.cat_marca(busMarca.ValorSeleccionado, web.f_int_usuarioActual).a_str_marca
        End If

        If busFamilia.ValorSeleccionado > 0 Then
            ' The family condition matches every active family whose code starts with the chosen
            ' code. A chosen code "01" therefore also takes in "0102" and other codes below it.
            Dim fam As New capadatos.samm_datos.gen_familia(busFamilia.ValorSeleccionado, web.f_int_usuarioActual)
            'buscar en y descenderte en el arbol
            str_filtro = str_filtro & "and [cat_catalogo_equipo_id_familia]  in (select id from gen_familia where " & _
                    "familia_codigo like '" & fam.a_str_familia_codigo & "%' and active=1)"
            str_filtroSinFormato = str_filtroSinFormato & "," & Resources.res_metadata.gen_familia_familia & " " & Resources.res_etiquetas.contiene & " '" & fam.a_str_familia_codigo & "'"
        End If

        '------------------------
        '----- atributos normales
        '------------------------
        Dim str_atributos As String = ""
        ' Attribute conditions are joined with " or ", so an equipment matches when any one
        ' attribute criterion matches. The leading " or" is removed later with Substring(3).
        For Each row As GridViewRow In grvAtributos.Rows
            Dim lbl_1 As Label = DirectCast(row.FindControl("lbl_1"), Label)
            Dim lbl As Label = DirectCast(row.FindControl("lbl"), Label)
            ' lbl_1 holds the attribute type and selects which row controls are read. lbl holds
            ' the attribute id.
            Dim tipo As String = lbl_1.Text
            Select Case tipo
                Case "3"
                    'case fecha
                    Dim fec_desde As website.samm_controles.controles_general_fechaAvanzada = CType(row.FindControl("fec_desde"), website.samm_controles.controles_general_fechaAvanzada)
                    Dim fec_hasta As website.samm_controles.controles_general_fechaAvanzada = CType(row.FindControl("fec_hasta"), website.samm_controles.controles_general_fechaAvanzada)
                    If fec_desde.Texto <> "" Then
                        ' A "from" date gives >=. If a "to" date is also filled in, the upper
                        ' bound goes into the same condition.
                        str_atributos = str_atributos & " or (id_atributo= " & lbl.Text & " and equipoAtributo>='" & fec_desde.FechaSeleccionada & "'" & If(fec_hasta.Texto <> "", " and equipoAtributo<='" & fec_hasta.FechaSeleccionada & "'", "") & ")"
                        Dim attr As New capadatos.samm_datos.cat_atributo(CInt(lbl.Text), web.f_int_usuarioActual)
                        str_filtroSinFormato = str_filtroSinFormato & "," & attr.a_str_atributo & " > " & fec_desde.FechaSeleccionada
                    End If
                    If fec_hasta.Texto <> "" Then
                        ' The "to" date adds its own condition only when "from" is empty, because
                        ' otherwise the bound is already in the condition built above. The summary
                        ' line is still added in both cases.
                        If fec_desde.Texto = "" Then str_atributos = str_atributos & " or (id_atributo= " & lbl.Text & " and equipoAtributo<='" & fec_hasta.FechaSeleccionada & "')"
                        Dim attr As New capadatos.samm_datos.cat_atributo(CInt(lbl.Text), web.f_int_usuarioActual)
                        str_filtroSinFormato = str_filtroSinFormato & "," & attr.a_str_atributo & " < " & fec_hasta.FechaSeleccionada
                    End If
                Case "4", "10", "9"
                    'case select 
                    Dim drp As DropDownList = CType(row.FindControl("drp"), DropDownList)
                    ' SelectedValue is compared as a number, so the "0" placeholder is skipped.
                    If drp.SelectedValue > 0 Then
                        str_atributos = str_atributos & " or (id_atributo= " & lbl.Text & " and id_opcionAtributo='" & drp.SelectedValue & "')"
                        Dim attr As New capadatos.samm_datos.cat_atributo(CInt(lbl.Text), web.f_int_usuarioActual)
                        str_filtroSinFormato = str_filtroSinFormato & "," & attr.a_str_atributo & " = " & drp.SelectedValue
                    End If

                Case "2"
                    'case numerico
                    Dim txt_desde As TextBox = CType(row.FindControl("txt_valor_desde"), TextBox)
                    Dim txt_hasta As TextBox = CType(row.FindControl("txt_valor_hasta"), TextBox)
                    ' A bound that is empty or not numeric is ignored. The stored value is cast to
                    ' int on the query side for the comparison.
                    If txt_desde.Text <> "" AndAlso IsNumeric(txt_desde.Text) Then
                        str_atributos = str_atributos & " or (id_atributo= " & lbl.Text & " and cast(equipoAtributo as int)>=" & txt_desde.Text & If(txt_hasta.Text <> "" AndAlso IsNumeric(txt_hasta.Text), " and cast(equipoAtributo as int)<=" & txt_hasta.Text, "") & ")"
                        Dim attr As New capadatos.samm_datos.cat_atributo(CInt(lbl.Text), web.f_int_usuarioActual)
                        str_filtroSinFormato = str_filtroSinFormato & "," & attr.a_str_atributo & " > " & txt_desde.Text
                    End If
                    If txt_hasta.Text <> "" AndAlso IsNumeric(txt_hasta.Text) Then
                        ' As with dates, the upper bound stands alone only when there is no valid
                        ' lower bound.
                        If Not (txt_desde.Text <> "" AndAlso IsNumeric(txt_desde.Text)) Then str_atributos = str_atributos & " or ( id_atributo= " & lbl.Text & " and cast(equipoAtributo as int)<=" & txt_hasta.Text & ")"
                        Dim attr As New capadatos.samm_datos.cat_atributo(CInt(lbl.Text), web.f_int_usuarioActual)
                        str_filtroSinFormato = str_filtroSinFormato & "," & attr.a_str_atributo & " < " & txt_hasta.Text
                    End If
                Case "1", "6"
                    'case text
                    Dim txt_texto As TextBox = CType(row.FindControl("txt_texto"), TextBox)
                    If txt_texto.Text <> "" Then
                        ' Single quotes in the typed text are doubled before they go inside the
                        ' quoted LIKE pattern. The summary shows the text as typed.
                        str_atributos = str_atributos & " or (id_atributo= " & lbl.Text & " and equipoAtributo like '%" & txt_texto.Text.Replace("'", "''") & "%')"
                        Dim attr As New capadatos.samm_datos.cat_atributo(CInt(lbl.Text), web.f_int_usuarioActual)
                        str_filtroSinFormato = str_filtroSinFormato & "," & attr.a_str_atributo & " " & Resources.res_etiquetas.contiene & " '" & txt_texto.Text & "'"
                    End If

            End Select
        Next

        Dim dtt_equipos As DataTable
        ' With no attribute criteria there is nothing to query, so an empty table yields no id
        ' list.
        If str_atributos = "" Then
            dtt_equipos = New DataTable
        Else
            ' Substring(3) drops the leading " or". Only the id_equipo column is requested.
            dtt_equipos = samm.equ_equipoAtributo.f_dttequ_equipoAtributos(str_atributos.Substring(3), "", "id_equipo", website.samm_web.web.f_str_empresaActual("equ_equipoAtributo"))
        End If
        Dim str_lista_equipos As String = ""
        For Each row As DataRow In dtt_equipos.Rows
            ' Collects ids as ",4,9", and the first comma is cut off below.
            str_lista_equipos &= "," & row("id_equipo")
        Next
        ' If attribute criteria were given but no equipment matched, a message is shown and no
        ' event is raised.
        If str_lista_equipos <> "" Then
            str_filtro = str_filtro & "and id in (" & str_lista_equipos.Substring(1) & ")"
        ElseIf str_atributos <> "" Then
            lbl_mensaje.Text = "No se encontro resultados del filtro"
            Return
        End If

        If str_filtro <> "" Then
            ' The argument joins filter, summary and checkbox with "@". For example, brand 5 alone
            ' gives "[cat_catalogo.equipo_id_marca]=5@<brand label> = <brand name>@False".
            MyBase.OnAceptar(New System.Web.UI.WebControls.CommandEventArgs("filtroAvanzado", str_filtro.Substring(4) & "@" & str_filtroSinFormato.Substring(1) & "@" & chb_combinarBusquedaFormulario.Checked))
            Return
        End If
        ' Reached when no brand, family or attribute criterion was given.
        lbl_mensaje.Text = "No se encontro resultados del filtro"
    End Sub

    ''' <summary>
    ''' Rebinding also resets every row's drop-down to the placeholder, so earlier choices in the
    ''' grid are lost.
    ''' </summary>
    Protected Sub bus_modeloEquipo_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_modeloEquipo.seleccionar
        s_enlazarAtributos()
    End Sub

    ''' <summary>
    ''' Changing the section filters the grid the same way, combined with any chosen model.
    ''' </summary>
    Protected Sub bus_seccion_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_seccion.seleccionar
        s_enlazarAtributos()
    End Sub
End Class
End Namespace
