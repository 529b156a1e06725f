Imports capadatos.samm_datos
Imports samm_logica
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Public Class interfaces_servicio_reporte
    Inherits FormularioASPX

    '------------------------------------------------------------
    'Descripcion: evento proporcionado para obener los controles que corresponden
    'a cada atributo
    '------------------------------------------------------------
    Protected Sub grd_chequeo_RowDataBound(sender As Object, e As System.Web.UI.WebControls.GridViewRowEventArgs) Handles grd_chequeo.RowDataBound
        If e.Row.RowType = DataControlRowType.DataRow Then 'si no es el encabezado
            Dim txt_valor As TextBox = e.Row.FindControl("txt_valor")
            Dim txt_valorVariables As TextBox = e.Row.FindControl("txt_valorVariables")
            Dim txt_hora As TextBox = e.Row.FindControl("txt_hora")

            Dim txtDescList As TextBox = e.Row.FindControl("txtDescList")
            Dim drp_valor As DropDownList = e.Row.FindControl("drp_valor")
            Dim chb_valor As CheckBoxList = e.Row.FindControl("chb_valor")
            Dim rev_numerico As RegularExpressionValidator = e.Row.FindControl("rev_numerico")
            Dim rfv_texto As RequiredFieldValidator = e.Row.FindControl("rfv_texto")
            Dim rfv_lista As RequiredFieldValidator = e.Row.FindControl("rfv_lista")

            ' rfv_texto starts disabled, and each type branch turns it on from "obligatorio".
            ' rfv_lista changes only in the branches that set it; otherwise it keeps the markup
            ' setting.
            rfv_texto.SetFocusOnError = True
            rfv_lista.SetFocusOnError = True

            rfv_texto.Enabled = False

            ' Rows with no section id get no input control and neither required validator, so
            ' nothing can be entered or demanded for them.
            If CType(e.Row.DataItem, DataRowView).Row("cat_atributo_id_seccionAtributo").GetType().ToString() = "System.DBNull" Then
                txtDescList.Visible = False
                txt_valor.Visible = False
                drp_valor.Visible = False
                chb_valor.Visible = False
                txt_hora.Visible = False
                rfv_texto.Enabled = False
                rfv_lista.Enabled = False
            Else
                ' Each attribute type decides which of txt_valor, txt_hora, drp_valor, chb_valor
                ' and txtDescList stays visible, and which validator applies. rev_numerico is
                ' enabled only for moneda.
                Select Case CType(CType(e.Row.DataItem, DataRowView).Row("cat_atributo_id_tipoAtributo"), enu_tipoAtributo)
                    Case samm_logica.enu_tipoAtributo.fecha_hora
                        rev_numerico.Enabled = False
                        txt_valor.CssClass = "form_datetime form-control"
                        txt_hora.CssClass = "form-control grid time"
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txtDescList.Visible = False
                        txt_valor.Style("width") = "20%"

                        'Esto se hizo para controlar que en los atributos que no se guardan tiempos pero si hora, no se pierdan los datos de la hora al momento de guardar.
                        txt_valor.Text = CType(e.Row.DataItem, DataRowView).Row("valor").split(" ")(0)
                        ' The stored value is split on a space into date and hour. With no space
                        ' there is no second part, the indexer throws, and the hour box stays
                        ' empty.
                        Try
                            txt_hora.Text = CType(e.Row.DataItem, DataRowView).Row("valor").split(" ")(1)
                        Catch ex As Exception

                        End Try

                        rfv_texto.Enabled = CType(CType(e.Row.DataItem, DataRowView).Row("obligatorio"), Boolean)


                        txt_hora.Visible = True
                        txt_hora.Style("width") = "10%"
                        txt_hora.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_formatoHora"))
                        txt_valor.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_formatoFecha"))

                    Case samm_logica.enu_tipoAtributo.hora
                        rev_numerico.Enabled = False
                        txt_valor.Visible = False
                        txt_hora.CssClass = "form-control grid time"
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txtDescList.Visible = False
                        txt_valor.Style("width") = "20%"
                        ' A valor that can't be read as text leaves the hour box empty instead of
                        ' failing the row bind.
                        Try
                            txt_hora.Text = CType(e.Row.DataItem, DataRowView).Row("valor")
                        Catch ex As Exception

                        End Try

                        rfv_texto.Enabled = CType(CType(e.Row.DataItem, DataRowView).Row("obligatorio"), Boolean)
                        txt_hora.Visible = True
                        txt_hora.Style("width") = "10%"
                        txt_hora.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_formatoHora"))


                    Case samm_logica.enu_tipoAtributo.tools_consultaBaseDatos, samm_logica.enu_tipoAtributo.lista_desplegableDatos, samm_logica.enu_tipoAtributo.lista_desplegablePrueba
                        rev_numerico.Enabled = False
                        ' The fourth argument is 1 when any row of the whole table has id > 0,
                        ' otherwise 0. For example, ids 0, 0, 0 give 0, while ids 0, 12 give 1. It
                        ' depends on the table, not on this row.
                        s_bindControl(CType(CType(e.Row.DataItem, DataRowView).Row("id_atributo"), Integer), drp_valor, CType(CType(e.Row.DataItem, DataRowView).Row("pruebaCheckList_atributo"), String), CType(IIf(CType(e.Row.DataItem, DataRowView).Row.Table.Select("id>0").Length = 0, 0, 1), Integer), CType(CType(e.Row.DataItem, DataRowView).Row("valor"), String))
                        drp_valor.CssClass = "form-control"
                        chb_valor.Visible = False
                        txt_valor.Visible = False
                        txtDescList.Visible = True
                        txtDescList.Text = CType(e.Row.DataItem, DataRowView).Row("valor")
                        If (CType(e.Row.DataItem, DataRowView).Row("valorDefecto") <> "") AndAlso (CType(e.Row.DataItem, DataRowView).Row("id").ToString = "0" Or String.IsNullOrEmpty(CType(e.Row.DataItem, DataRowView).Row("id").ToString)) Then
                            'asignar valor por defecto
                            If (IsNumeric(CType(e.Row.DataItem, DataRowView).Row("valorDefecto"))) Then
                                ' This is set after s_bindControl, only for rows not yet saved
                                ' (id "0" or empty), so a numeric valorDefecto becomes their
                                ' selection. A non-numeric default is ignored.
                                drp_valor.SelectedValue = CType(CType(e.Row.DataItem, DataRowView).Row("valorDefecto"), Integer)
                            End If
                        End If
                        txtDescList.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        txtDescList.CssClass = "txt_textarea"
                        txtDescList.Style("width") = "30%"
                        txtDescList.Style("margin-left") = "5%"
                        drp_valor.Style("width") = "40%"
                        rfv_lista.Enabled = CType(CType(e.Row.DataItem, DataRowView).Row("obligatorio"), Boolean)
                        txt_hora.Visible = False
                    Case samm_logica.enu_tipoAtributo.Lista_Multiple_Afirmaciones
                        rev_numerico.Enabled = False
                        txtDescList.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        chb_valor.CssClass = "text-primary"
                        s_bindControl(CType(CType(e.Row.DataItem, DataRowView).Row("id_atributo"), Integer), chb_valor, CType(CType(e.Row.DataItem, DataRowView).Row("valordefecto"), String), CType(IIf(CType(e.Row.DataItem, DataRowView).Row.Table.Select("id>0").Length = 0, 0, 1), Integer), CType(CType(e.Row.DataItem, DataRowView).Row("valor"), String))
                        drp_valor.Visible = False
                        txt_valor.Visible = False
                        ' txtDescList is hidden for this type even though it is given a
                        ' placeholder and styles below.
                        txtDescList.Visible = False

                        txtDescList.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        txtDescList.CssClass = "txt_textarea"
                        txtDescList.Style("width") = "40%"

                        txt_valor.Style("width") = "40%"
                        rfv_texto.Enabled = CType(CType(e.Row.DataItem, DataRowView).Row("obligatorio"), Boolean)

                        ' The client handler is wired only for required lists. It gets the
                        ' checkbox list's client id and rfv_texto's client id, because for this
                        ' type the required rule is held by rfv_texto, not rfv_lista.
                        If (rfv_texto.Enabled) Then
                            chb_valor.Attributes.Add("onClick", "ValidateModuleList('" + chb_valor.ClientID + "', " + rfv_texto.ClientID + ");")
                        End If


                        txt_hora.Visible = False

                    Case samm_logica.enu_tipoAtributo.moneda
                        rev_numerico.Enabled = True
                        txtDescList.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        txt_valor.CssClass = "form-control valinumero"
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txtDescList.Visible = False
                        txt_valor.Style("width") = "20%"
                        txt_valor.Style("text-align") = "center"
                        Try
                            ' When valor can't be converted to Integer, the catch leaves the box
                            ' empty.
                            If TypeName(CType(CType(e.Row.DataItem, DataRowView).Row("valor"), Integer)) = "Integer" Then
                                txt_valor.Text = CType(CType(e.Row.DataItem, DataRowView).Row("valor"), Integer)
                            End If
                        Catch ex As Exception
                            txt_valor.Text = ""
                        End Try

                        rfv_texto.Enabled = CType(CType(e.Row.DataItem, DataRowView).Row("obligatorio"), Boolean)
                        txt_hora.Visible = False

                    Case samm_logica.enu_tipoAtributo.texto
                        rev_numerico.Enabled = False
                        txtDescList.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        txtDescList.Visible = False
                        txt_valor.CssClass = "form-control"
                        txt_valor.Text = CType(e.Row.DataItem, DataRowView).Row("valor")
                        drp_valor.Visible = False
                        chb_valor.Visible = False

                        txtDescList.Style("width") = "40%"
                        txtDescList.Style("text-align") = "center"
                        txt_valor.Style("width") = "40%"
                        rfv_texto.Enabled = CType(CType(e.Row.DataItem, DataRowView).Row("obligatorio"), Boolean)
                        txt_hora.Visible = False

                    Case samm_logica.enu_tipoAtributo.texto_largo

                        rev_numerico.Enabled = False
                        txtDescList.Attributes.Add("placeholder", f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "ph_detalle"))
                        txt_valor.TextMode = TextBoxMode.MultiLine
                        txt_valor.Text = CType(e.Row.DataItem, DataRowView).Row("valor")

                        txt_valor.CssClass = "form-control"
                        drp_valor.Visible = False
                        chb_valor.Visible = False

                        txtDescList.Style("width") = "80%"

                        txt_valor.Style("width") = "80%"
                        txtDescList.Visible = False
                        rfv_texto.Enabled = CType(CType(e.Row.DataItem, DataRowView).Row("obligatorio"), Boolean)
                        txt_hora.Visible = False

                    Case Else
                        rev_numerico.Enabled = False
                        ' An unknown attribute type shows no input and turns off every validator
                        ' for the row.
                        rev_numerico.Visible = False
                        drp_valor.Visible = False
                        chb_valor.Visible = False
                        txt_hora.Visible = False
                        txtDescList.Visible = False
                        txt_valor.Visible = False
                        rfv_texto.Enabled = False
                        rfv_lista.Enabled = False
                End Select
            End If

            ' This runs after the Select, so for every type that leaves txt_valor visible
            ' (fecha_hora, moneda, texto, texto_largo) it may replace the text the case set. An id of
            ' "0" or an empty id shows valordefecto; any other id shows the stored valor, except
            ' fecha_hora, which keeps the date part the case set.
            If txt_valor.Visible = True Then  'ESTO SE CONTROLA PORQUE CUANDO SE AÑADEN FILAS QUE NO SON LISTAS O CHECkBOXLIST. Se crean con el valor predeterminado del datarow
                If CType(e.Row.DataItem, DataRowView).Row("id").ToString = "0" Or String.IsNullOrEmpty(CType(e.Row.DataItem, DataRowView).Row("id").ToString) Then
                    txt_valor.Text = CType(e.Row.DataItem, DataRowView).Row("valordefecto")
                ElseIf CType(CType(e.Row.DataItem, DataRowView).Row("cat_atributo_id_tipoAtributo"), enu_tipoAtributo) <> samm_logica.enu_tipoAtributo.fecha_hora Then
                    txt_valor.Text = CType(e.Row.DataItem, DataRowView).Row("valor")
                End If
            End If
        End If
    End Sub

    '------------------------------------------------------------
    'Descripcion: evento proporcionado para realizar los cambios en la colleccion
    'de tiempo 
    '------------------------------------------------------------
    Protected Sub grd_tiempos_RowCommand(sender As Object, e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grd_tiempos.RowCommand
        Dim int_fila As Integer = a_dtt_actividades.Rows.Count

        If e.CommandName = "eliminar" Then
            ' This removes the first row whose id equals the command argument. With duplicate ids
            ' only that one goes, and an argument matching no row throws.
            a_dtt_actividades.Rows.Remove(a_dtt_actividades.Select("id='" & e.CommandArgument & "'")(0))
            s_ajustarTiempos(e.CommandName)
            hActividad.Text = ""
            'si hay id de orden de trabajo en la url 
            If CType(Request.QueryString("idot"), Integer) > 0 Then
                ' This is reached only when idot converts to a positive number; a missing idot
                ' converts to 0 and skips the script.
                s_ejecutaScriptCheck(a_dtt_tiempos) 'script para indicar que un item en el checklist ya se realizo
            End If
        ElseIf e.CommandName = "actualizar" Then
            s_ajustarTiempos(e.CommandName)
            hActividad.Text = ""
            'si hay id de orden de trabajo en la url 
            If CType(Request.QueryString("idot"), Integer) > 0 Then
                s_ejecutaScriptCheck(a_dtt_tiempos) 'script para indicar que un item en el checklist ya se realizo
            End If
        End If

        'luego de ajustar el tiempo de la act. desmarco el checkbox
        For Each row As GridViewRow In grd_actividadesReportes.Rows
            ' Both loops run for every command name, so any command also unticks the rows and list
            ' items whose value equals its argument.
            Dim chb_actividad As CheckBox = row.FindControl("chb_actividad")
            Dim ValorActividad As Label = row.FindControl("lbl_valor")
            'validar si cuando es un evento del click de la X del tiempo la eliminada realmente es la que estamos procesando
            'antes que se asignaba el idActividad...pero podria generar un error si es que el mismo id de actividad esta dos veces.
            If ValorActividad.Text = e.CommandArgument Then
                chb_actividad.Checked = False
            End If
        Next
        For Each item As ListItem In cbl_actividadesTodas.Items
            'validar si cuando es un evento del click de la X del tiempo la eliminada realmente es la que estamos procesando
            'antes que se asignaba el idActividad...pero podria generar un error si es que el mismo id de actividad esta dos veces.
            If item.Value = e.CommandArgument Then
                item.Selected = False
            End If
        Next
    End Sub
    '------------------------------------------------------------
    'Descripcion: evento proporcionado para obtener el detalle de uno de los 
    'atributos que tiene mas informacion que solo el valor 
    '------------------------------------------------------------
    Private Function f_str_HTMLDetalleAtributo(p_dtr As DataRow) As String
        ' This builds a four-row table of maximum, minimum, last value and date. Labels come from
        ' res_nombrecolumna and values are inserted as they come from the row.
        Dim str_html As String = "<table>" & ("<tr><td class='text-primary'><label>" + f_str_textoDesdeArchivoRecurso("res_nombrecolumna", "maximo") + ":</label></td><td>" & p_dtr("valormaximo") & " </td></tr>" _
                                                + "<tr>" + " <td class='text-primary'><label>" & f_str_textoDesdeArchivoRecurso("res_nombrecolumna", "minimo") & ":</label></td><td>" & p_dtr("valorminimo") & "</td></tr>") _
                                           & ("<tr><td class='text-primary'><label>" + f_str_textoDesdeArchivoRecurso("res_nombrecolumna", "ultimo") + ":</label></td><td>" & p_dtr("ultimo_valor") & " </td></tr>" _
                                                + "<tr><td class='text-primary'><label>" & f_str_textoDesdeArchivoRecurso("res_nombrecolumna", "fecha") & ":</label></td><td>" & p_dtr("fecha_ff") & "</td></tr>") & "</table>"

        Return str_html
    End Function

    '------------------------------------------------------------
    'Descripcion: evento proporcionado para obtener el detalle de los
    'controles que tiene mas informacion que solo el valor 
    '------------------------------------------------------------
    Private Function f_str_HTMLDetalleAtributoControl(p_str_cadena As String) As String
        ' This builds a single row under the "maximo" label holding the given string as is.
        Dim str_html As String = "<table>" + "<tr><td class='text-primary'><label>" + f_str_textoDesdeArchivoRecurso("res_nombrecolumna", "maximo") + ":</label></td><td>" + p_str_cadena + " </td></tr>"

        str_html += "</table>"

        Return str_html
    End Function

    Protected Sub lnk_guardar_Click(sender As Object, e As EventArgs) Handles lnk_guardar.Click
        'Importante:
        'se llama a esta proc. que trunca cada control de texto largo que exceda el limite de caracteres ya que si esto ocurre se rompe la conexion
        'con el metodo de consulta de la cadena de conexion

        s_desglozarTextoLargo()

        ' In VB an empty string compares equal to Nothing, so an idot key with no value falls
        ' through to the next branch, the same as a missing one.
        If Request.QueryString("idot") <> Nothing Then
            lnk_guardar.ValidationGroup = "atr"

            loaderG.Attributes.Add("style", "display:none")
            ' An empty string means every check passed. Otherwise the text is shown as the error
            ' list and nothing is saved.
            Dim str_validacionReporte As String = f_str_validaciones()
            If str_validacionReporte = "" Then
                '--------------------------------------tecnicos-------------------------------------------------
                'busca si el reporte guardado es diferente al datatable actual...para poder guardar
                s_verificarReporte()

                'verifica si hubiera dejado un tiempo sin guardar, si no se detecta valor en el textbox, el evento no se ejecuta
                Dim t_str_validadorajuste As String = f_str_ajustarTiempoGuardar()
                If t_str_validadorajuste = "" Then

                    '--------------------------------------------------------------------------
                    '----------inserciones y actualizaciones desde las variables mencionadas---------
                    '--------------------------------------------------------------------------

                    'creamos el correspondiente recordatorio
                    Dim t_str As String = ""
                    ' Reminders are inserted before the report is created. t_str receives the
                    ' insert result and is not read here.
                    s_crearRecordatorio(Request.QueryString("idot"), t_str)

                    'si no se ha creado aun el reporte tecnico...se crea el reporte tecnico
                    s_crearreporte()
                Else
                    msg_Error.Visible = True
                    msg_Error.InnerHtml = t_str_validadorajuste
                    Exit Sub
                End If

            Else
                msg_Error.Visible = True
                msg_Error.InnerHtml = str_validacionReporte
                Exit Sub
            End If
        ElseIf Request.QueryString("idProgramacion") <> Nothing Then
            lnk_guardar.ValidationGroup = "atr"

            loaderG.Attributes.Add("style", "display:none")
            Dim str_validacionReporte As String = f_str_validaciones()

            If str_validacionReporte = "" Then
                Dim t_str_validadorajuste As String = f_str_ajustarTiempoGuardar()
                If t_str_validadorajuste = "" Then

                    'si no se ha creado aun el reporte tecnico...se crea el reporte tecnico
                    s_crearreporteProgramacion()

                Else
                    msg_Error.Visible = True
                    msg_Error.InnerHtml = t_str_validadorajuste
                End If
            Else
                msg_Error.Visible = True
                msg_Error.InnerHtml = str_validacionReporte
            End If
        Else
            ' With neither idot nor idProgramacion in the query string, nothing is saved and only
            ' the message is shown.
            msg_Error.Visible = True
            msg_Error.InnerHtml = "<li>" + f_str_textoDesdeArchivoRecurso("res_mensajes", "reporteDSinOT") + "</li>"

        End If

    End Sub

    '------------------------------------------------------------
    'Descripcion: se activo en el evento grd_actividadesReportes_cta
    '------------------------------------------------------------
    Public Sub s_colocarTiempoCantidadAuxiliar()
        Dim doc_documento As New doc_documento(CType(Request.QueryString("idot"), Integer), -1)
        Dim doc_subtipoDocumento As New doc_subtipoDocumento(doc_documento.a_int_id_subtipoDocumento, f_int_usuarioActual)
        ' Auxiliary quantities are written only when the work order's subtype enables them.
        If doc_subtipoDocumento.a_bol_cantidadAuxiliar Then

            'verifica si se chequeo el general de la grilla para marcar todas las actividades
            If cbl_selecTodo.Checked = True Then
                ' With select-all, every grid row is updated whatever its own checkbox says. The
                ' other branch updates only ticked rows.
                For Each t_row As GridViewRow In grd_actividadesReportes.Rows
                    Dim t_chb_actividad As CheckBox = t_row.FindControl("chb_actividad")
                    Dim t_lbl_id As Label = t_row.FindControl("lbl_id")
                    Dim t_lbl_valor As Label = t_row.FindControl("lbl_valor")
                    Dim t_txt_tiempo As TextBox = t_row.FindControl("txt_tiempo")

                    'verifica existencia de la actividad para actualizar tiempo 
                    Dim t_dtt_existeActividad As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento = " & CType(Request.QueryString("idot"), Integer) & " and  id_catalogo = " & t_lbl_id.Text, "", "", "")

                    ' Only activities already stored as items of this work order are updated. A
                    ' missing item is skipped, not created.
                    If t_dtt_existeActividad.Rows.Count > 0 Then

                        Dim doc_itemDocumento As New doc_itemDocumento(CType(t_dtt_existeActividad.Rows(0)("id"), Integer), -1)

                        If t_txt_tiempo.Text <> "" Then
                            doc_itemDocumento.a_dbl_cantAuxiliar = Convert.ToDouble(t_txt_tiempo.Text)
                            doc_itemDocumento.f_strActualizar(Nothing)
                        End If

                    End If
                Next

                'por actividad
            Else
                For Each t_row As GridViewRow In grd_actividadesReportes.Rows

                    Dim t_chb_actividad As CheckBox = t_row.FindControl("chb_actividad")
                    Dim t_lbl_id As Label = t_row.FindControl("lbl_id")
                    Dim t_lbl_valor As Label = t_row.FindControl("lbl_valor")
                    Dim t_txt_tiempo As TextBox = t_row.FindControl("txt_tiempo")

                    'verifica si estaba habilitdo el chb_actividad o no
                    If t_chb_actividad.Checked = True Then


                        'verifica existencia de la actividad para declarar comentario para posteriormente actualizarlo 
                        Dim tmp_dtt_existeActividad As DataTable = doc_itemDocumento.f_dttdoc_itemDocumentos("id_documento = " & CType(Request.QueryString("idot"), Integer) & " and  id_catalogo = " & t_lbl_id.Text, "", "", "")

                        If tmp_dtt_existeActividad.Rows.Count > 0 Then

                            Dim doc_itemDocumento As New doc_itemDocumento(CType(tmp_dtt_existeActividad.Rows(0)("id"), Integer), 1)

                            ' Same rule as the select-all branch: empty text skips the update and
                            ' the text is parsed with the current culture.
                            If t_txt_tiempo.Text <> "" Then
                                doc_itemDocumento.a_dbl_cantAuxiliar = Convert.ToDouble(t_txt_tiempo.Text)
                                doc_itemDocumento.f_strActualizar(Nothing)
                            End If

                        End If
                    End If
                Next
            End If
        End If

    End Sub

    '------------------------------------------------------------
    'Descripcion:  con el fin de mandar a los entes correspondientes los reporte tecnicos
    '------------------------------------------------------------
    Public Sub s_crearRecordatorio(p_int_idOT As Integer, ByRef t_str As String)
        'creamos el correspondiente recordatorio
        If chb_recordarCompromiso.Checked AndAlso (dpl_compromisos.Item1 <> "") Then
            'Estos comentarios son en doc_documentoComentario
            Dim doc_documentoComentario As New doc_documentoComentario(0, f_int_usuarioActual)
            doc_documentoComentario.a_str_documentoComentario = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_compromisos")
            doc_documentoComentario.a_int_id_documento = p_int_idOT
            ' The reminder date is the moment of saving, the same as the original date.
            doc_documentoComentario.a_dat_fechaRecordar_fh = Date.Now
            doc_documentoComentario.a_dat_fechaOriginal = Date.Now
            doc_documentoComentario.a_int_id_usuarioOriginal = f_int_usuarioActual
            doc_documentoComentario.a_int_id_usuario = f_int_usuarioActual
            doc_documentoComentario.a_str_comentario = dpl_compromisos.Item1
            t_str = doc_documentoComentario.f_strInsertar(f_str_licencia(True), f_str_empresaActual("doc_documentoComentario"), Nothing)
            doc_documentoComentario = Nothing
        End If

        ' The two reminders are independent; each needs its box ticked and non-empty text. When
        ' both are created, t_str holds only the second insert's result.
        If chb_recordarRecomendaciones.Checked AndAlso (dpl_recomendaciones.Item1 <> "") Then
            'Estos comentarios son en doc_documentoComentario
            Dim doc_documentoComentario As New doc_documentoComentario(0, f_int_usuarioActual)
            doc_documentoComentario.a_str_documentoComentario = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_recomendaciones")
            doc_documentoComentario.a_int_id_documento = p_int_idOT
            doc_documentoComentario.a_dat_fechaRecordar_fh = Date.Now
            doc_documentoComentario.a_dat_fechaOriginal = Date.Now
            doc_documentoComentario.a_int_id_usuarioOriginal = f_int_usuarioActual
            doc_documentoComentario.a_int_id_usuario = f_int_usuarioActual
            doc_documentoComentario.a_str_comentario = dpl_recomendaciones.Item1
            t_str = doc_documentoComentario.f_strInsertar(f_str_licencia(True), f_str_empresaActual("doc_documentoComentario"), Nothing)
            doc_documentoComentario = Nothing
        End If
    End Sub

    '------------------------------------------------------------
    'Descripcion: seleccion de la subcategoria para obtencion de las registros
    'relacionados
    '------------------------------------------------------------
    Protected Sub drp_subCat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_subCat.SelectedIndexChanged
        Dim strfilter = ""
        If drp_subCat.SelectedValue <> "0" Then
            Dim indexctct = CType(drp_subCat.SelectedValue, Integer)
            ' The filter begins with "and" so it can be appended to an existing condition. A value
            ' of 7 gives "and cat_catalogo_otro_id_subTipoCatalogo = 7". The value "0" means no
            ' subcategory filter.
            strfilter = "and cat_catalogo_otro_id_subTipoCatalogo = " & indexctct
            s_cargarGastos(strfilter)
        Else
            s_cargarGastos(strfilter)
        End If

    End Sub

    '------------------------------------------------------------
    'Descripcion:  cuando selecciono un gasto en el campo h_gastos para que no se ingresen gastos repetidos
    '------------------------------------------------------------
    Protected Sub drp_gastos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drp_gastos.SelectedIndexChanged
        'validar para que no se escojan elementos existentes en la lista
        If drp_gastos.SelectedValue = "0" Then

        Else
            ' Each item value is "internalId-inventoryCode", so "15-A20" gives id 15 and
            ' codigoinventario "A20". A value without "-" throws at the second part, and a code
            ' that itself contains "-" keeps only its first piece.
            a_dtt_gastos.Rows.Add(a_dtt_gastos.NewRow) 'se le adiciona una nueva fila al a_dtt
            a_dtt_gastos.Rows(a_dtt_gastos.Rows.Count - 1).Item("gasto") = drp_gastos.SelectedItem.Text
            a_dtt_gastos.Rows(a_dtt_gastos.Rows.Count - 1).Item("id") = drp_gastos.SelectedValue.Split("-")(0) 'codigo interno
            a_dtt_gastos.Rows(a_dtt_gastos.Rows.Count - 1).Item("codigoinventario") = drp_gastos.SelectedValue.Split("-")(1) 'codigo externo pareciera
            ' New expenses start with quantity 0 and the catalog unit cost as value.
            a_dtt_gastos.Rows(a_dtt_gastos.Rows.Count - 1).Item("cantidad") = 0
            a_dtt_gastos.Rows(a_dtt_gastos.Rows.Count - 1).Item("valor") = (New cat_catalogo_otro(CType(drp_gastos.SelectedValue.Split("-")(0), Integer), -1)).a_dbl_costo
        End If
        ' The grid is rebound even when "0" was chosen, so it always shows a_dtt_gastos.
        grd_gastos.DataSource = a_dtt_gastos
        grd_gastos.DataBind()
        ' Resetting to "0" lets the same expense be picked again and still raise
        ' SelectedIndexChanged.
        drp_gastos.SelectedValue = "0"
    End Sub

    '------------------------------------------------------------
    'Descripcion: evento proporcionado para trabajar una fila especifica en la tabla
    'de gastos
    '------------------------------------------------------------
    Protected Sub grd_gastos_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_gastos.RowCommand
        If e.CommandName = "eliminar" Then
            ' Only the first row with a matching id is removed, and an id matching no row throws.
            ' The grid is rebound for any command.
            a_dtt_gastos.Rows.Remove(a_dtt_gastos.Select("id='" & e.CommandArgument & "'")(0))

        End If
        grd_gastos.DataSource = a_dtt_gastos
        grd_gastos.DataBind()
    End Sub

    '------------------------------------------------------------
    'Descripcion: evento proporcionado para trabajar una fila especifica en la datatable
    'de fallas
    '------------------------------------------------------------
    Protected Sub grd_falla_RowCommand(sender As Object, e As GridViewCommandEventArgs) Handles grd_falla.RowCommand
        ' Same rule as expenses: the first fault row with a matching id is removed, and the grid
        ' is rebound whatever the command.
        If e.CommandName = "eliminar" Then
            'se elimina la falla de la OT
            a_dtt_fallas.Rows.Remove(a_dtt_fallas.Select("id='" & e.CommandArgument & "'")(0))
        End If
        grd_falla.DataSource = a_dtt_fallas
        grd_falla.DataBind()
    End Sub
    Protected Sub lnk_cancela_Click(sender As Object, e As EventArgs) Handles lnk_cancela.Click
        ' This returns to the work order page using idot as given. Response.Redirect ends the
        ' current response, so nothing after it runs.
        Response.Redirect(f_str_sitioWeb() + "/forms/doc/doc_documento_ot.aspx?id=" + Request.QueryString("idot"))
    End Sub
End Class
End Namespace
