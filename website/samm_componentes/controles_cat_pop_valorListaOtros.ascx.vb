' Shows the active price-list entries for a single catalog item, lets each entry's sale price and
' description be edited, and saves every row on accept. s_establecerParametro parses the catalog
' id and, when it is positive, calls s_enlazarGrilla to load, round, translate and filter the
' grid. The accept click hands off to s_actualizarPrecios, which reads back the row controls and
' updates each entry by id.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos.samm_datos
Imports samcore.Aplicacion
Imports samm_logica
Imports samm_logica.Aplicacion
Imports website.samm_web.web

Namespace samm_componentes
Public Class controles_cat_pop_valorListaOtros
    Inherits Componente

    Protected WithEvents grd_catalogo As GridView
    Protected WithEvents btn_aceptar As Global.controles.BotonImagen

    ''' <summary>
    ''' MyBase keeps the raw string, then the same text must parse as an integer; a zero or negative
    ''' id skips binding entirely.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        a_int_idRegistro = CInt(p_str)
        If a_int_idRegistro > 0 = True Then
            s_enlazarGrilla()
        End If
    End Sub
    Private Sub s_enlazarGrilla()
        'obteniendo decimal de la moneda base'
        Dim str_decimales As String
        Dim int_idParametro As enu_config = enu_config.moneda
        ' The currency parameter's value is concatenated into round(), so the shown prices carry
        ' exactly that many decimals, e.g. "3" gives 12.3457 as 12.346.
        str_decimales = f_str_parametroGeneral(int_idParametro.ToString, "general", f_str_empresaActual)

        'obteniendo datos'
        Dim dtt_datos As DataTable
        dtt_datos = cat_catalogo_listaPrecio.f_dttcat_catalogo_listaPrecios(
            "active=1 and id_catalogo=" & a_int_idRegistro,
            "id desc , catalogo_listaPrecio desc", "id,id_catalogo,cat_catalogo_catalogo,cat_listaPrecio_listaPrecio,(select moneda from gen_moneda where id= cat_listaPrecio_id_moneda ) as moneda,cat_catalogo_catalogo_codigo,round ( cast(precioventa as float), " & str_decimales & ") as precioventa ,catalogo_listaPrecio as descripcion", f_str_empresaActual("cat_listaprecio"))
        'traduciendo columnas'
        grd_catalogo.Dispose()
        ' Headers without a comma keep their literal text; a header of the form "a,b" is replaced
        ' by the resource text looked up from the parts a and b.
        For Each col_cabezera As DataControlField In grd_catalogo.Columns
            If col_cabezera.HeaderText.Contains(",") = True Then
                col_cabezera.HeaderText = samm_web.web.f_str_textoRecurso(col_cabezera.HeaderText.Split(",")(0), col_cabezera.HeaderText.Split(",")(1))
            End If
        Next

        'enlazando datos'
        grd_catalogo.DataSource = dtt_datos
        grd_catalogo.DataBind()
        'validando validchars'
        For Each fila As GridViewRow In grd_catalogo.Rows

            Dim str_validchars As AjaxControlToolkit.FilteredTextBoxExtender
            ' Each row holds its own copy of the template controls, so ftb_precio and txt_precio
            ' are looked up per row and are assumed to exist in every row.
            str_validchars = CType(fila.FindControl("ftb_precio"), AjaxControlToolkit.FilteredTextBoxExtender)
            str_validchars.ValidChars = f_str_validarCaracteres()
            If str_validchars.ValidChars = "," = True Then
                CType(fila.FindControl("txt_precio"), TextBox).Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"

            End If
        Next

    End Sub

    Protected Sub btn_aceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btn_aceptar.Click
        s_actualizarPrecios()
    End Sub
    Private Sub s_actualizarPrecios()
        For Each fila As GridViewRow In grd_catalogo.Rows
            Dim cat_catalogo_listaPrecio As New cat_catalogo_listaPrecio(CInt(CType(fila.FindControl("lbl_idAct"), Label).Text), f_int_usuarioActual)
            ' CDbl parses using the current culture, so the typed decimal separator must match it,
            ' and an empty price box throws.
            cat_catalogo_listaPrecio.a_dbl_PrecioVenta = CDbl(CType(fila.FindControl("txt_precio"), TextBox).Text)
            cat_catalogo_listaPrecio.a_str_catalogo_listaPrecio = CType(fila.FindControl("txt_descripcion"), TextBox).Text
            cat_catalogo_listaPrecio.f_strActualizar(Nothing)

        Next


    End Sub

End Class
End Namespace
