' Lists and edits the tariffs attached to one catalogue element, whose id is a_int_idRegistro.
' s_enlazar prepares the two pickers and labels, then loads the grid. Choosing a tariff in
' bus_tarifa inserts a link with the chosen tariff type, and the grid's delete command deactivates
' a link, both followed by a reload. Paging reloads too, so s_cargargrilla is where the grid is
' always filled.
Option Strict On
Option Explicit On

Imports System.Web.UI.WebControls
Imports website.samm_controles
Imports capadatos
Imports website.samm_web

Namespace samm_componentes
Public Class controles_cat_inc_tarifasRepuesto
    Inherits Componente

    #Region "Métodos Públicos"
    Public Overrides Sub s_enlazar(p_id As Integer)
        MyBase.s_enlazar(p_id)

        bus_tipotarifa.s_enlazar()
        bus_tarifa.s_enlazar()
        lbl_tarifas.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "alq_tarifa_tarifa")
        lbl_tipoTarifa.Text = samm_logica.Aplicacion.f_str_textoRecurso("res_metadata", "alq_tipotarifa_tipotarifa")

        s_cargargrilla()
    End Sub

    #End Region

    #Region "Procedimientos"


    Private Sub s_cargargrilla()
        Dim elementotarifas As DataTable =
            samm_datos.cat_tarifaCatalogo.f_dttcat_tarifaCatalogos("active=1 and id_catalogo_elemento=" & a_int_idRegistro,
            "",
            "id,id_catalogo_tarifa as 'id_tarifa',[cat_catalogo_tarifa_catalogo] as 'tarifa', [alq_tipotarifa_tipotarifa] as 'tipotarifa' ,cat_catalogo_tarifa_precioventa as precio, [cat_catalogo_tarifa_CodigoInventario] as 'codigo' ",
            "")

        ' precio_total is a text column built per row. The price is formatted to 3 decimals with
        ' its first character dropped, then reformatted to the culture's currency digits and
        ' prefixed with $. Under en-US, 1234.5678 gives $1,234.568, then 1,234.568, then
        ' $1,234.57, then 1,234.57, shown as $1,234.57.
        elementotarifas.Columns.Add("precio_total", GetType(String))

        Dim formato As String = String.Empty
        For Each fila As DataRow In elementotarifas.Rows
            formato = FormatCurrency(fila("precio"), 3)
            fila("precio_total") = "$" & f_str_AgregarformatoMoneda(formato.Substring(1), Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.CurrencyDecimalDigits)

        Next

        ' Aplicar recurso a title de las columnas
        For Each columna As DataControlField In grv_tarifas.Columns
            ' A header written as file,key is replaced by that resource's text. This happens
            ' before DataBind, so the bound grid shows the translated titles.
            If columna.HeaderText.Contains(",") Then
                columna.HeaderText = samm_logica.Aplicacion.f_str_textoRecurso(columna.HeaderText.Split(","c)(0), columna.HeaderText.Split(","c)(1))
            End If
        Next

        grv_tarifas.DataSource = elementotarifas
        grv_tarifas.DataBind()

        
    End Sub

    ''' <summary>
    ''' Formats with the given number of decimals and drops the first character, which is the
    ''' currency symbol in cultures that put a one-character symbol first.
    ''' </summary>
    Private Function f_str_AgregarformatoMoneda(ByRef a_str_valor As String, p_int_numero_digitos As Integer) As String
        Return FormatCurrency(a_str_valor, p_int_numero_digitos).Substring(1)
    End Function

    Private Sub s_guardarTarifa()
        lbl_mensaje.Text = ""

        ' Both pickers need a positive selection. Otherwise a resource message asks for the tariff
        ' type and nothing is inserted.
        If bus_tarifa.ValorSeleccionado > 0 And bus_tipotarifa.ValorSeleccionado > 0 Then
            Dim l_dto_elementotarifa As samm_datos.cat_tarifaCatalogo = New samm_datos.cat_tarifaCatalogo(web.f_int_usuarioActual())
            With l_dto_elementotarifa
                .a_int_id_catalogo_tarifa = bus_tarifa.ValorSeleccionado
                .a_int_id_catalogo_elemento = a_int_idRegistro
                .a_int_id_tipotarifa = bus_tipotarifa.ValorSeleccionado

                ' The grid is reloaded only when f_strInsertar returns an empty string.
                If .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual(), Nothing).Equals("") Then
                    s_cargargrilla()
                End If
            End With
        Else
            lbl_mensaje.Text = samcore.Aplicacion.f_str_textoRecurso("res_mensajes", "seleccionartipotarifa")
        End If
        ' Esconder mensaje si no existe texto
        lbl_mensaje.Visible = (lbl_mensaje.Text <> "")
    End Sub

    ''' <summary>
    ''' Removal marks the link inactive, and the reload hides it because the grid query filters on
    ''' active=1.
    ''' </summary>
    Private Sub s_eliminartarifa(ByVal p_int_tarifa As Integer)
        Dim l_dto_tarifa As samm_datos.cat_tarifaCatalogo = New samm_datos.cat_tarifaCatalogo(p_int_tarifa, web.f_int_usuarioActual())
        With l_dto_tarifa
            .a_bol_active = False
            .f_strActivar(Nothing)
        End With
        s_cargargrilla()

    End Sub

    #End Region

    #Region "Eventos"
    Protected Sub bus_tarifa_seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles bus_tarifa.seleccionar
        s_guardarTarifa()
    End Sub


    Protected Sub grv_tarifas_PageIndexChanging(ByVal sender As Object, ByVal e As GridViewPageEventArgs) Handles grv_tarifas.PageIndexChanging
        grv_tarifas.PageIndex = e.NewPageIndex
        s_cargargrilla()
    End Sub

    Protected Sub grv_tarifas_RowCommand(ByVal sender As Object, ByVal e As GridViewCommandEventArgs) Handles grv_tarifas.RowCommand

        If e.CommandName = "eliminarTarifa" Then
            ' CommandArgument carries the link id, and CType throws if it is not an integer.
            s_eliminartarifa(CType(e.CommandArgument, Integer))
        End If
    End Sub

    #End Region

End Class
End Namespace
