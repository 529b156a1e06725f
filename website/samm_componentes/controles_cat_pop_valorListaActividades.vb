' Edits the sale price and description of the active price-list rows for one catalogue id.
' s_establecerParametro stores the id and, when it is positive, s_enlazarGrilla loads the rows
' into grd_catalogo and sets up price input filtering. Clicking btn_aceptar runs
' s_actualizarPrecios, which writes every grid row back. Both methods depend on the grid template
' controls lbl_idAct, txt_precio, txt_descripcion and ftb_precio, which they find by ID.
Imports samm_logica.Aplicacion
Imports capadatos.samm_datos
Imports samcore.Aplicacion
Imports System.Data.SqlClient
Imports System.Web.UI.WebControls
Imports samm_logica
Imports website.samm_web
Namespace samm_componentes
Partial Public Class controles_cat_pop_valorListaActividades
	Inherits Componente
	Protected WithEvents grd_catalogo As System.Web.UI.WebControls.GridView
	Protected WithEvents btn_aceptar As controles.BotonImagen

#Region "SOBRECARGA"

	Public Overrides Sub s_establecerParametro(ByVal p_str As String)
		MyBase.s_establecerParametro(p_str)
		a_int_idRegistro = CInt(p_str)
		' A zero or negative id leaves the grid unbound, so a later accept click has no rows to
		' save.
		If a_int_idRegistro > 0 Then
			s_enlazarGrilla()
		End If
	End Sub
#End Region

#Region "COMANDO"

	Private Sub s_enlazarGrilla()
		Dim p_str_precio As String
		' The decimal count comes back as text and is spliced into the SQL round() call, so with
		' "2" a stored 12.3456 shows as 12.35.
		p_str_precio = Aplicacion.f_str_parametroGeneral(enu_config.cantidadDecimalesParaCalculos.ToString, "general", web.f_str_empresaActual)
		Dim p_dtt_listaPrecio As DataTable
		p_dtt_listaPrecio = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios("active=1 and id_catalogo=" & a_int_idRegistro.ToString, "id desc , catalogo_listaPrecio desc", "id,id_catalogo,cat_catalogo_catalogo,cat_listaPrecio_listaPrecio,(select moneda from gen_moneda where id= cat_listaPrecio_id_moneda ) as moneda," & "cat_catalogo_catalogo_codigo,round ( cast(precioventa as float), " & p_str_precio & ") as precioventa ,catalogo_listaPrecio as descripcion", web.f_str_empresaActual("cat_listaprecio"))
		grd_catalogo.Dispose()
		For Each oCol As DataControlField In grd_catalogo.Columns
			' A header written as "a,b" is replaced by f_str_textoRecurso called with "a" and "b".
			' Headers without a comma keep their text.
			If oCol.HeaderText.Contains(",") Then
				oCol.HeaderText = f_str_textoRecurso(oCol.HeaderText.Split(CChar(","))(0), oCol.HeaderText.Split(CChar(","))(1))
			End If
		Next
		grd_catalogo.DataSource = p_dtt_listaPrecio
		grd_catalogo.DataBind()
		For Each oRow As GridViewRow In grd_catalogo.Rows
			Dim ltb As AjaxControlToolkit.FilteredTextBoxExtender = CType(oRow.FindControl("ftb_precio"), AjaxControlToolkit.FilteredTextBoxExtender)
			ltb.ValidChars = f_str_validarCaracteres()
			' The pulsaNumero keypress handler is attached only when the allowed characters are
			' exactly ",".
			If ltb.ValidChars = "," Then
				CType(oRow.FindControl("txt_precio"), TextBox).Attributes.Add("onkeypress", "javascript:pulsaNumero(event,this.id);")
			End If
		Next
	End Sub
#End Region

#Region "EVENTOS"

	Protected Sub btn_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_aceptar.Click
		s_actualizarPrecios()
	End Sub
#End Region

#Region "AUXILIARES"

	Private Sub s_actualizarPrecios()
		For Each oRow As GridViewRow In grd_catalogo.Rows
			' Each row is loaded by its lbl_idAct id and saved on its own. A blank or non-numeric
			' price makes CDbl throw, which stops the loop after the earlier rows are already
			' saved.
			Dim oListaPrecio As New cat_catalogo_listaPrecio(CInt(CType(oRow.FindControl("lbl_idAct"), Label).Text), web.f_int_usuarioActual)
			oListaPrecio.a_dbl_PrecioVenta = CDbl(CType(oRow.FindControl("txt_precio"), TextBox).Text)
			oListaPrecio.a_str_catalogo_listaPrecio = CType(oRow.FindControl("txt_descripcion"), TextBox).Text
			oListaPrecio.f_strActualizar(Nothing)
		Next
	End Sub
#End Region

End Class
End Namespace
