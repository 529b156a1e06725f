' Edits the default value and display order of each active, non-variable attribute for one
' catalogue record. s_establecerParametro loads those attribute rows into grd_valores and, for
' each row, shows the editor that matches its type code, fills it from the stored value text and
' builds an order dropdown. The s_bindControl overloads fill option lists for list and
' multi-choice types, and cargarFecha turns stored text into a Date. On accept, s_guardarValores
' reads each row's editor by the same type codes and writes the value and order back, then the
' Aceptar event is raised. Loading and saving must agree on value formats, such as "||"-joined
' option ids.
Imports samcore.Aplicacion
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos
Imports samm_logica
Imports System.Globalization.CultureInfo
Imports System.Web.UI.WebControls
Imports website.samm_controles.Administrador
Imports website.samm_web
Imports website.samm_web.web
Imports System.Data.SqlClient


Namespace samm_componentes
Partial Public Class controles_cat_pop_valoresDefectoAtributos
    Inherits Componente

    ''' <summary>
    ''' Each grid row carries the hidden labels lbl_id, lbl_id_tipo and lbl_orden, plus the editors
    ''' txt_valorDefecto, drpValor, chbValores, fecvalor and drpOrden. Both loading and saving find
    ''' these by ID.
    ''' </summary>
    Protected WithEvents grd_valores As System.Web.UI.WebControls.GridView
    Protected WithEvents bti_aceptar As controles.BotonImagen

#Region "SOBRECARGA"

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' CInt throws unless the parameter converts to a whole number. The result is concatenated
        ' straight into the filter below.
        a_int_idRegistro = CInt(p_str)
        Dim p_dtt_valoresDefecto As DataTable
        ' The filter keeps only active rows whose attribute is not variable and not of type 7,
        ' belonging to this catalogue record.
        Dim p_str_condicion As String = "cat_atributo_esVariable=0 and active=1 and cat_atributo_id_tipoAtributo != 7 and [id_catalogo.equipo]=" & a_int_idRegistro
        ' Column order matters here: id_atributo is the second column, and the list and
        ' multi-choice branches read it by position through ItemArray(1).
        Dim p_str_campos As String = "id,id_atributo,[catalogo.equipo_atributo] as catalogo_atributo,orden, cat_atributo_atributo as atributo," & "valorMinimo,valorMaximo,cat_atributo_id_tipoAtributo as id_tipo"
        p_dtt_valoresDefecto = cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos(p_str_condicion, " orden asc ", p_str_campos, web.f_str_empresaActual("cat_catalogo.equipo"))
        grd_valores.DataSource = p_dtt_valoresDefecto
        grd_valores.DataBind()
        For Each oRow As GridViewRow In grd_valores.Rows
            Dim lb_idTipoValor As Label
            lb_idTipoValor = CType(oRow.FindControl("lbl_id_tipo"), Label)
            Dim str_id_padre As String = ""
            ' txt_valorDefecto holds the stored value as text for every type. The date, list and
            ' multi-choice editors are filled from it.
            Dim txb As TextBox = CType(oRow.FindControl("txt_valorDefecto"), TextBox)
            ' si es atributo tipo memo  
            If CDbl(lb_idTipoValor.Text) = 6 Then
                Dim ltb As TextBox
                ltb = CType(oRow.FindControl("txt_valorDefecto"), TextBox)
                ltb.TextMode = TextBoxMode.MultiLine
                ltb.Style.Add("margin", "0px")
                ltb.Style.Add("width", "146px")
                ltb.Style.Add("height", "47px")
                ltb.Visible = True
            End If
            ' si es atributo tipo TEXTO 
            If CDbl(lb_idTipoValor.Text) = 1 Then
                Dim ltb As TextBox
                ltb = CType(oRow.FindControl("txt_valorDefecto"), TextBox)
                ltb.Visible = True
            End If
            ' si es atributo tipo direccion
            If CDbl(lb_idTipoValor.Text) = 8 Then
                Dim ltb As TextBox
                ltb = CType(oRow.FindControl("txt_valorDefecto"), TextBox)
                ltb.Visible = True
            End If
            ' si es atributo tipo lista 
            ' si es atributo tipo lista y tipo valor por defecto
            If CDbl(lb_idTipoValor.Text) = 4 Or CDbl(lb_idTipoValor.Text) = 9 Or CDbl(lb_idTipoValor.Text) = 10 Then

                Dim p_id_padre As Int32
                Dim drp As DropDownList
                drp = CType(oRow.FindControl("drpValor"), DropDownList)
                '  la clave primaria del campo lo establece del atributo id1
                p_id_padre = CInt(p_dtt_valoresDefecto.Select("id = " + Convert.ToInt64(CType(oRow.FindControl("lbl_id"), Label).Text).ToString)(0).ItemArray(1).ToString())
                s_bindControl(p_id_padre, drp)
                drp.Visible = True
                ' The literal placeholder text and empty text are skipped because they cannot be
                ' parsed as an id. A stored "17" selects option 17. An id that is not among the
                ' options makes the SelectedValue assignment throw ArgumentOutOfRangeException.
                If txb.Text <> "Seleccione de una Lista" AndAlso txb.Text <> "" Then
                    Dim id_valorElegido As Int32 = CInt(Convert.ToInt64(txb.Text))


                    drp.SelectedValue = id_valorElegido

                End If
            End If
            If CDbl(lb_idTipoValor.Text) = 3 Then
                Dim fecha As website.samm_controles.controles_general_fechaAvanzada
                fecha = CType(oRow.FindControl("fecvalor"), website.samm_controles.controles_general_fechaAvanzada)
                fecha.Visible = True

                ' The stored text goes through cargarFecha, so it must have exactly three
                ' "/"-separated parts to give a real date.
                fecha.FechaSeleccionada = cargarFecha(txb.Text)

            End If
            ' si es atributo tipo multi choice
            If CDbl(lb_idTipoValor.Text) = 5 Then

                Dim chb As CheckBoxList
                chb = CType(oRow.FindControl("chbValores"), CheckBoxList)
                ' la clave primaria del campo lo establece del atributo id1
                Dim p_id_padre As Int32 = CInt(p_dtt_valoresDefecto.Select("id = " + Convert.ToInt64(CType(oRow.FindControl("lbl_id"), Label).Text).ToString)(0).ItemArray(1).ToString())
                s_bindControl(p_id_padre, chb)
                chb.Visible = True
                str_id_padre = txb.Text
                ' A stored "||3||7" splits into "", "3" and "7". The empty part matches no item,
                ' and items 3 and 7 are checked. "&&" is accepted as a separator too.
                Dim id_valores As String() = str_id_padre.Split(New String() {"||", "&&"}, StringSplitOptions.None)


                For index As Int32 = 0 To id_valores.Length - 1

                    ' FindByValue returns Nothing for ids that are no longer among the options, so
                    ' those are silently skipped.
                    If Not chb.Items.FindByValue(id_valores(index)) Is Nothing Then

                        chb.Items.FindByValue(id_valores(index)).Selected = True

                    End If

                Next

            End If
            'si es atributo tipo numerico
            If CDbl(lb_idTipoValor.Text) = 2 Then

                Dim ltb As TextBox
                ltb = CType(oRow.FindControl("txt_valorDefecto"), TextBox)
                ' The current culture's decimal separator is passed to the client script so it
                ' accepts that separator. s_guardarValores parses the value with CDbl under the
                ' same culture.
                ltb.Attributes.Add("onkeypress", "javascript:return pulsaNumero(event,this.id,false,false,'" & CurrentCulture.NumberFormat.CurrencyDecimalSeparator & "');")
                ltb.Visible = True
            End If
            ' SI ES FOTO O DOCUMENTO SE DEBE DESACTIVAR 
            If CDbl(lb_idTipoValor.Text) = 7 Or CDbl(lb_idTipoValor.Text) = 11 Then
                Dim ltb As TextBox
                ltb = CType(oRow.FindControl("txt_valorDefecto"), TextBox)
                ltb.Visible = False
                Dim chb As CheckBoxList
                chb = CType(oRow.FindControl("chbValores"), CheckBoxList)
                chb.Visible = False
                Dim fe As website.samm_controles.controles_general_fechaAvanzada
                fe = CType(oRow.FindControl("fecvalor"), website.samm_controles.controles_general_fechaAvanzada)
                fe.Visible = False
                Dim drp As DropDownList
                drp = CType(oRow.FindControl("drpValor"), DropDownList)
                drp.Visible = False


            End If
            Dim drpOrden As DropDownList
            drpOrden = CType(oRow.FindControl("drpOrden"), DropDownList)
            drpOrden.Visible = True
            ' lbl_orden must hold an integer: both the loop bound and the selection convert it,
            ' and they throw on blank or non-numeric text.
            Dim lbl_Orden As Label = CType(oRow.FindControl("lbl_orden"), Label)
            ' The order list offers 1 to N, where N is the number of attributes loaded or the
            ' row's stored orden if larger, and it is rebuilt for each row, so the stored orden
            ' lies within that range and SelectedValue accepts it.
            Dim p_dtt_orden As New DataTable
            p_dtt_orden.Columns.Add("id", GetType(Integer))
            p_dtt_orden.Columns.Add("orden", GetType(String))
            For i As Integer = 1 To Math.Max(p_dtt_valoresDefecto.Rows.Count, Convert.ToInt32(lbl_Orden.Text))
                Dim p_dtr_orden As DataRow = p_dtt_orden.NewRow
                p_dtr_orden.Item("id") = i
                p_dtr_orden.Item("orden") = i
                p_dtt_orden.Rows.Add(p_dtr_orden)
            Next

            drpOrden.DataSource = p_dtt_orden
            drpOrden.DataTextField = "orden"
            drpOrden.DataValueField = "id"
            drpOrden.DataBind()
            drpOrden.SelectedValue = Convert.ToInt64(lbl_Orden.Text)
            ' The placeholder goes at index 0 with value 0. s_guardarValores reads a selected 0 as
            ' leaving orden unchanged.
            drpOrden.Items.Insert(0, New ListItem(website.Resources.res_controles.seleccioneLista, 0))

        Next
    End Sub

    ''' <summary>
    ''' Loads the options of one attribute, using id as the value and opcionAtributo as the text.
    ''' The placeholder ListItem gets only a text, so its Value equals that text. That text is what
    ''' gets saved if the placeholder stays selected, and the load check compares against it.
    ''' </summary>
    Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_drp As DropDownList)

        Dim condicion As String
        Dim campos As String
        Dim orden As String
        condicion = "id_atributo = " & p_id_atributo
        campos = "id,opcionAtributo"
        orden = "id,opcionAtributo"
        p_drp.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos(condicion, campos, orden, "")
        p_drp.DataTextField = "opcionAtributo"
        p_drp.DataValueField = "id"
        p_drp.DataBind()
        p_drp.Items.Insert(0, New ListItem(website.Resources.res_controles.seleccioneLista))

    End Sub
    ''' <summary>
    ''' No placeholder is added here, so when nothing is checked the list's Text is empty, which
    ''' s_guardarValores relies on.
    ''' </summary>
    Sub s_bindControl(ByVal p_id_atributo As Integer, ByVal p_chb As CheckBoxList)
        p_chb.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & p_id_atributo, "orden", "id,opcionAtributo", web.f_str_empresaActual("opcionAtributo"))
        p_chb.DataValueField = "id"
        p_chb.DataTextField = "opcionatributo"
        p_chb.DataBind()
    End Sub

    ''' <summary>
    ''' Splits on "/", pads a one-character first part with "0" (so "5" becomes "05"), and parses
    ''' only when there are exactly three parts, using Date.Parse with the current culture. Any
    ''' other shape returns the default Date value. Parts that do not form a date make Date.Parse
    ''' throw.
    ''' </summary>
    Function cargarFecha(ByVal fecha As String) As Date

        Dim fechaS As String() = Split(fecha, "/")
        Dim fech As Date
        If Len(fechaS(0)) = 1 Then
            fechaS(0) = "0" & fechaS(0)
        End If

        If fechaS.Length = 3 Then
            fech = Date.Parse(fechaS(0) & "/" & fechaS(1) & "/" & fechaS(2))

        End If

        Return (fech)

    End Function
	''' <summary>
	''' The values are saved before the event is raised, so listeners of Aceptar see the stored
	''' data. The command is named "valoresDefecto" with argument True.
	''' </summary>
	Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
		s_guardarValores()
		MyBase.OnAceptar(New CommandEventArgs("valoresDefecto", True))
	End Sub

	''' <summary>
	''' For each row an entity is built from lbl_id and the current user, its value is set according
	''' to the type code, and its order is set if one was chosen. Type codes without a branch here,
	''' such as 8, get no value assigned before the update.
	''' </summary>
	Sub s_guardarValores()
		For Each oRow As GridViewRow In grd_valores.Rows
			Dim no_cat_catalogo_equipo_atributo As New cat_catalogo_equipo_atributo(CInt(CType(oRow.FindControl("lbl_id"), Label).Text), web.f_int_usuarioActual)
			Dim txt_valor As TextBox
			Dim chb_valor As CheckBoxList
			Dim drp_valor As DropDownList
            Dim fec_fecha As website.samm_controles.controles_general_fechaAvanzada
			' si el tipo de  atributo es texto
			If CDbl(CType(oRow.FindControl("lbl_id_tipo"), Label).Text) = 1 Then
				txt_valor = CType(oRow.FindControl("txt_valorDefecto"), TextBox)
				If txt_valor.Text <> "" Then
					no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = txt_valor.Text
				Else

					no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = ""
				End If
			End If
            ' si el tipo de  atributo es fecha 
            If CDbl(CType(oRow.FindControl("lbl_id_tipo"), Label).Text) = 3 Then
                fec_fecha = CType(oRow.FindControl("fecvalor"), website.samm_controles.controles_general_fechaAvanzada)
                ' A date stores FechaSeleccionada's string form; otherwise the value is set from
                ' 0.
                If fec_fecha.FechaSeleccionada.ToString <> "" Then
                    no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = fec_fecha.FechaSeleccionada.ToString
                Else

                    no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = 0
                End If
            End If
			' si el tipo de atributo es lista o lista con tipo valor por defecto
			If CDbl(CType(oRow.FindControl("lbl_id_tipo"), Label).Text) = 4 Or CDbl(CType(oRow.FindControl("lbl_id_tipo"), Label).Text) = 9 Or CDbl(CType(oRow.FindControl("lbl_id_tipo"), Label).Text) = 10 Then
				drp_valor = CType(oRow.FindControl("drpValor"), DropDownList)
				' A DropDownList's Text is its SelectedValue, so an option id is saved, or the
				' placeholder text when the placeholder is left selected.
				If drp_valor.Text <> "" Then
					no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = drp_valor.Text
				Else

					no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = ""
				End If
			End If
			' si el tipo de  atributo es multichoice
			If CDbl(CType(oRow.FindControl("lbl_id_tipo"), Label).Text) = 5 Then
				chb_valor = CType(oRow.FindControl("chbValores"), CheckBoxList)
				Dim respuesta As String = ""
				' Each checked item adds "||" followed by its value, so checking items 3 and 7
				' gives "||3||7", which the load split reads back.
				For Each i As ListItem In chb_valor.Items
					If i.Selected = True Then

						respuesta = respuesta & "||" & i.Value
					End If
				Next

				' A CheckBoxList's Text is the first selected value, so it is empty when nothing
				' is checked, and then the value is set from 0 instead of the empty list.
				If chb_valor.Text <> "" Then
					no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = respuesta
				Else

					no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = 0
				End If
			End If
			' si el tipo de  atributo es Memo 
			If CDbl(CType(oRow.FindControl("lbl_id_tipo"), Label).Text) = 6 Then
				txt_valor = CType(oRow.FindControl("txt_valorDefecto"), TextBox)
				If txt_valor.Text <> "" Then
					no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = txt_valor.Text
				Else

					no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = ""
				End If
			End If
			' si el tipo de  atributo es numerico
			If CDbl(CType(oRow.FindControl("lbl_id_tipo"), Label).Text) = 2 Then
				txt_valor = CType(oRow.FindControl("txt_valorDefecto"), TextBox)
				If txt_valor.Text <> "" Then
					' CDbl throws on non-numeric text. Otherwise the number is stored back as a
					' string formatted in the current culture.
					no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = CDbl(txt_valor.Text)
				Else

					no_cat_catalogo_equipo_atributo.a_str_catalogo_equipo_atributo = ""
				End If
			End If
			Dim drp_orden As DropDownList
			drp_orden = CType(oRow.FindControl("drpOrden"), DropDownList)
			' 0 is the placeholder's value. Any other choice overwrites orden; choosing 3 sets
			' a_int_orden to 3.
			If CDbl(drp_orden.SelectedValue) <> 0 Then
				no_cat_catalogo_equipo_atributo.a_int_orden = CInt(drp_orden.SelectedValue)
			End If
			' Each row is saved as soon as it is filled in, so an exception in a later row leaves
			' the earlier rows already saved.
			no_cat_catalogo_equipo_atributo.f_strActualizar(Nothing)
		Next
	End Sub
#End Region
End Class
End Namespace
