' Pop-up editor for one row of a tempario's detail list, or for changing the system on several
' rows at once. The parent passes a '|'-separated string to s_establecerParametro, which chooses
' bulk or single mode, binds the pickers and sets which controls are visible. s_cargarInformacion
' and s_mostrarDetalleActividad then load the stored row and replay the catalog-type handler to
' rebuild the catalog filter. State that must survive postbacks is kept in ViewState through the
' m_ properties. btiAceptar_Click sends the save to the support, single-row or bulk path, and
' raises OnAceptar only when the save left no message.
Option Explicit On

Imports System.Web.UI
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
Public Class controles_cat_pop_editDetalleTempario
    Inherits Componente

    ''' <summary>
    ''' Values live in ViewState so they survive postbacks between loading the pop-up and clicking
    ''' accept; an unset key reads back as 0.
    ''' </summary>
    Private Property m_int_idTempario() As Integer
        Get
            Return CInt(ViewState("m_int_idTempario"))
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idTempario") = value
        End Set
    End Property

    Public Property m_int_idDetalleTempario() As Integer
        Get
            Return CInt(ViewState("m_int_idDetalleTempario"))
        End Get
        Set(ByVal value As Integer)
            ViewState("m_int_idDetalleTempario") = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the comma-separated detail ids for bulk mode; while it is empty, btiAceptar_Click
    ''' saves a single row instead.
    ''' </summary>
    Public Property m_str_idsDetalleTempario() As String
        Get
            Return CStr(ViewState("m_str_idsDetalleTempario"))
        End Get
        Set(ByVal value As String)
            ViewState("m_str_idsDetalleTempario") = value
        End Set
    End Property

    ''' <summary>
    ''' An unset key converts to False, so a fresh control behaves as insert mode.
    ''' </summary>
    Public Property m_bol_edicion() As Boolean
        Get
            Return ViewState("m_bol_edicion")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bol_edicion") = value
        End Set
    End Property

    Public Property m_bol_esSoporte() As Boolean
        Get
            Return ViewState("m_bol_esSoporte")
        End Get
        Set(ByVal value As Boolean)
            ViewState("m_bol_esSoporte") = value
        End Set
    End Property

    ''' <summary>
    ''' Field 1 of the '|'-separated parameter decides the mode: for "15|3,8,9" the tempario id
    ''' becomes 15 and "3,8,9" is kept as the bulk id list. Otherwise fields 0 to 3 are read as
    ''' tempario id, detail id, edit flag and support flag.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        Dim t_array_param() As String
        Dim t_str_detallesTempario As String


        t_array_param = p_str.Split(","c)
        t_str_detallesTempario = p_str.Split("|"c)(1)
        m_int_idTempario = p_str.Split("|"c)(0)
        If t_str_detallesTempario.Length > 0 Then
            m_str_idsDetalleTempario = t_str_detallesTempario
            s_cargarInfoVariosItemsEditar()
        Else
            MyBase.s_establecerParametro(p_str)
            m_int_idTempario = p_str.Split("|"c)(0)
            m_int_idDetalleTempario = p_str.Split("|"c)(1)
            m_bol_edicion = p_str.Split("|"c)(2)
            m_bol_esSoporte = p_str.Split("|"c)(3)

            ' Concatenates to the filter "id<>1", which keeps catalog type 1 out of the type
            ' picker.
            busTipoCatalogo.a_str_filtros = "id<>" & 1
            busTipoCatalogo.s_enlazar()

            ' Every optional control starts hidden; s_cargarInformacion and the selection handlers
            ' reveal only those the loaded row's catalog type needs.
            busCatalogo.Visible = False
            lblcatalogo.Visible = False
            busPrueba.Visible = False
            lblPrueba.Visible = False
            lblRepuestoActividad.Visible = False
            busRepuesto.Visible = False
            lblTipoDetalleActividad.Visible = False
            rblTipoDetalle.Visible = False
            btiAceptar.Visible = False


            busSistema.s_enlazar()
            busPrueba.s_enlazar()

            ' In insert mode the system picker is disabled, so a new row keeps whatever system the
            ' later load sets.
            busSistema.a_bol_deshabilitar = Not m_bol_edicion


            ' configurar campos numericos
            ftb_cantidad.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If ftb_cantidad.ValidChars = "," Then
                txtCantidad.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If

            ftbCantidadFabricante.ValidChars = Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
            If ftbCantidadFabricante.ValidChars = "," Then
                txtCantidadFabricante.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
            s_cargarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Bulk mode leaves only the system picker and the accept button visible. The system selection
    ''' is reset to 0, and s_guardarDetalleVariosItems writes nothing until the user picks a system.
    ''' </summary>
    Public Sub s_cargarInfoVariosItemsEditar()
        busTipoCatalogo.s_enlazar()
        busSistema.s_enlazar()
        busPrueba.s_enlazar()

        busCatalogo.Visible = False
        lblcatalogo.Visible = False
        busPrueba.Visible = False
        lblPrueba.Visible = False
        lblRepuestoActividad.Visible = False
        busRepuesto.Visible = False
        lblTipoDetalleActividad.Visible = False
        rblTipoDetalle.Visible = False
        btiAceptar.Visible = True

        busTipoCatalogo.Visible = False
        txtCantidad.Visible = False
        txtCantidadFabricante.Visible = False
        txtCantidad.Visible = False
        txtOrden.Visible = False
        busCargo.Visible = False
        lblCargo.Visible = False
        lblorden.Visible = False
        lblCantidad.Visible = False
        lblCantidadFabricante.Visible = False
        lblTipoCatalogo.Visible = False
        busSistema.ValorSeleccionado = 0

    End Sub

    ''' <summary>
    ''' Edit mode fills the form from the stored row. Insert mode clears the fields and either
    ''' prepares a child row under an existing detail or prepares a fresh row.
    ''' </summary>
    Public Sub s_cargarInformacion()
        If m_bol_edicion = True Then ' si es edicion
            If m_int_idDetalleTempario > 0 Then
                Dim t_det_tempario As cat_detalleTempario = New cat_detalleTempario(m_int_idDetalleTempario, web.f_int_usuarioActual)
                txtCantidadFabricante.Text = t_det_tempario.a_dbl_cantidadEstandar
                txtCantidad.Text = t_det_tempario.a_dbl_cantidadTropicalizada
                busPrueba.ValorSeleccionado = t_det_tempario.a_int_id_pruebaCheckList
                busSistema.ValorSeleccionado = t_det_tempario.a_int_id_Sistema
                txtOrden.Text = t_det_tempario.a_int_orden

                ' The catalog type is not stored on the detail, so it is read through the row's
                ' catalog.
                busTipoCatalogo.ValorSeleccionado = (New cat_catalogo(t_det_tempario.a_int_id_catalogo, web.f_int_usuarioActual)).a_int_id_tipoCatalogo
                ' Type 3 rows show the test picker, quantity and order. The role picker appears
                ' only when the pop-up was opened for support.
                If busTipoCatalogo.ValorSeleccionado = 3 Then
                    busPrueba.Visible = True
                    lblPrueba.Visible = True
                    If m_bol_esSoporte Then
                        busCargo.Visible = True
                        lblCargo.Visible = True
                    Else
                        busCargo.Visible = False
                        lblCargo.Visible = False
                    End If
                    txtCantidad.Visible = True
                    lblCantidad.Visible = True
                    txtOrden.Visible = True
                    lblorden.Visible = True

                Else
                    busPrueba.Visible = False
                    lblPrueba.Visible = False
                    rblTipoDetalle.Visible = False
                    lblTipoDetalleActividad.Visible = False
                    busCargo.Visible = False
                    lblCargo.Visible = False
                    txtCantidad.Visible = False
                    lblCantidad.Visible = False
                    txtOrden.Visible = False
                    lblorden.Visible = False
                End If

                ' Type 2 re-shows order and re-enables both pickers after the type 3 check has
                ' hidden order.
                If busTipoCatalogo.ValorSeleccionado = 2 Then
                    txtOrden.Visible = True
                    lblorden.Visible = True
                    busTipoCatalogo.a_bol_deshabilitar = False
                    busCatalogo.a_bol_deshabilitar = False
                End If

                ' Lists catalogs of the selected type that are not already used in this tempario
                ' for the same system, except the row's own catalog. For type 3, tempario 7,
                ' system 4 and catalog 12, the filter ends "id_sistema=4 and id_catalogo<>12 and
                ' active=1)". busSistema must already hold the row's system when this string is
                ' built.
                busCatalogo.a_str_filtros = "id_subtipoCatalogo in(select id from cat_subtipocatalogo where id_tipocatalogo=" &
                    busTipoCatalogo.ValorSeleccionado & ")" &
                    " and id not in(select id_catalogo from cat_detalleTempario where [id_catalogo.tempario]=" & m_int_idTempario &
                    " and id_sistema=" & busSistema.ValorSeleccionado & " and id_catalogo<>" & t_det_tempario.a_int_id_catalogo & " and active=1)"
                busCatalogo.s_enlazar()
                ' The selection is set after binding so that the row's catalog is already in the
                ' filtered list.
                busCatalogo.ValorSeleccionado = t_det_tempario.a_int_id_catalogo
                t_det_tempario = Nothing
                btiAceptar.Visible = True
                busCatalogo.Visible = True
                lblcatalogo.Visible = True


            End If

        Else
            txtCantidad.Visible = False
            lblCantidad.Visible = False
            txtOrden.Visible = False
            lblorden.Visible = False
            txtCantidadFabricante.Text = ""
            txtCantidad.Text = ""
            txtOrden.Text = ""
            ' In insert mode a positive detail id means a child row is being added under that
            ' detail.
            If m_int_idDetalleTempario > 0 Then
                s_mostrarDetalleActividad()
            Else
                busCargo.Visible = False
                lblCargo.Visible = False
                lblCantidadFabricante.Visible = True
                lblorden.Visible = True
                txtOrden.Visible = True
                txtCantidadFabricante.Visible = True
                ' A fresh row shows only the standard quantity and order fields, so the label is
                ' switched to the standard-quantity text.
                lblCantidad.Text = Resources.res_metadata.cat_detalletempario_cantidadestandar
            End If

        End If


    End Sub

    Public Sub s_cargarInformacionVariosItems()

    End Sub

    ''' <summary>
    ''' Walks from detail to catalog to subtype to find the catalog type. It then calls
    ''' busTipoCatalogo_seleccionar directly to rebuild the catalog filter and toggle the controls.
    ''' </summary>
    Public Sub s_mostrarDetalleActividad()
        Dim t_det_tempario As cat_detalleTempario = New cat_detalleTempario(m_int_idDetalleTempario, web.f_int_usuarioActual)
        Dim t_catalogo As cat_catalogo = New cat_catalogo(t_det_tempario.a_int_id_catalogo, web.f_int_usuarioActual)
        Dim t_subCatalogo As cat_subtipoCatalogo = New cat_subtipoCatalogo(t_catalogo.a_int_id_subTipoCatalogo, web.f_int_usuarioActual)

        If t_subCatalogo.a_int_id_tipoCatalogo = 3 Then
            busTipoCatalogo.ValorSeleccionado = 3
            ' The catalog is selected before the handler runs, so the filter takes the branch that
            ' keeps this catalog in the list.
            busCatalogo.ValorSeleccionado = t_det_tempario.a_int_id_catalogo

            busSistema.ValorSeleccionado = t_det_tempario.a_int_id_Sistema
            busTipoCatalogo_seleccionar(Nothing, Nothing)
            ' The test is set after the handler, which has just shown the test picker for type 3.
            busPrueba.ValorSeleccionado = t_det_tempario.a_int_id_pruebaCheckList
            lblRepuestoActividad.Visible = True
            lblTipoDetalleActividad.Visible = True
            rblTipoDetalle.Visible = True
            busCargo.Visible = False
            lblCargo.Visible = False
            ' Returns early so the activity controls just shown are not hidden by the lines after
            ' the If.
            Return
        Else
            busTipoCatalogo.ValorSeleccionado = t_subCatalogo.a_int_id_tipoCatalogo
            busSistema.ValorSeleccionado = t_det_tempario.a_int_id_Sistema
            busTipoCatalogo_seleccionar(Nothing, Nothing)
        End If
        busCargo.Visible = False
        lblCargo.Visible = False
        busRepuesto.Visible = False
        lblRepuestoActividad.Visible = False
        lblTipoDetalleActividad.Visible = False
        rblTipoDetalle.Visible = False


    End Sub


    ''' <summary>
    ''' Loads the row when a detail id exists, otherwise starts a new one. txtCantidadFabricante
    ''' must hold a number in the current culture or CDbl throws.
    ''' </summary>
    Public Sub s_guardarDetalleTempario()
        Dim t_det_tempario As cat_detalleTempario
        If m_int_idDetalleTempario > 0 Then
            t_det_tempario = New cat_detalleTempario(m_int_idDetalleTempario, web.f_int_usuarioActual)
        Else
            t_det_tempario = New cat_detalleTempario(web.f_int_usuarioActual)
        End If

        With t_det_tempario
            .a_dbl_cantidadEstandar = CDbl(txtCantidadFabricante.Text)
            ' When the quantity box is hidden, the tropicalized quantity copies the standard one.
            .a_dbl_cantidadTropicalizada = CDbl(IIf(txtCantidad.Visible = True, txtCantidad.Text, txtCantidadFabricante.Text))
            .a_int_id_catalogo_tempario = m_int_idTempario
            ' Test and system are assigned only when picked (value above 0); otherwise the loaded
            ' values stay.
            If busPrueba.ValorSeleccionado > 0 Then
                .a_int_id_pruebaCheckList = busPrueba.ValorSeleccionado
            End If
            If busSistema.ValorSeleccionado > 0 Then
                .a_int_id_Sistema = busSistema.ValorSeleccionado
            End If
            .a_int_id_catalogo = busCatalogo.ValorSeleccionado
            Dim t_catalogo As cat_catalogo = New cat_catalogo(.a_int_id_catalogo, web.f_int_usuarioActual)
            ' The row's text is taken from the selected catalog's name, not typed by the user.
            .a_str_detalleTempario = t_catalogo.a_str_catalogo
            ' An empty order box is saved as 0.
            .a_int_orden = IIf(txtOrden.Text = "", 0, txtOrden.Text)

            If m_bol_edicion Then
                .a_int_id_catalogo = busCatalogo.ValorSeleccionado
                lbl_mensaje.Text = .f_strActualizar(Nothing)
            Else
                ' A child row replaces the catalog with the selected spare part and links the
                ' loaded detail as its parent. The text set above still comes from busCatalogo.
                If m_int_idDetalleTempario > 0 Then
                    .a_int_id_detalleTempario_padre = m_int_idDetalleTempario
                    .a_int_id_catalogo = busRepuesto.ValorSeleccionado
                End If
                ' The returned message goes to lbl_mensaje; btiAceptar_Click treats any non-empty
                ' text as a failed save.
                lbl_mensaje.Text = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_catalogo.tempario"), Nothing)
            End If


        End With



    End Sub
    ''' <summary>
    ''' Takes comma-separated item ids. Only the system is changed on each item. With no system
    ''' chosen nothing is updated. Messages returned by the updates are collected in lbl_mensaje.
    ''' </summary>
    Public Sub s_guardarDetalleVariosItems(ByVal t_str_id_items As String)
        If busSistema.ValorSeleccionado > 0 Then

            Dim t_array_items As Array = t_str_id_items.Split(","c)
            lbl_mensaje.Text = ""
            For t_cont As Integer = 0 To t_array_items.Length - 1
                Dim t_det_tempario As cat_detalleTempario = New cat_detalleTempario(
                t_array_items(t_cont), web.f_str_empresaActual("cat_catalogo.tempario")) With {
                .a_int_id_Sistema = busSistema.ValorSeleccionado
            }
                ' Messages are appended, so a message from any one item stops OnAceptar.
                lbl_mensaje.Text &= t_det_tempario.f_strActualizar(Nothing)

            Next
        End If

    End Sub


    ''' <summary>
    ''' Edits a support activity looked up by the detail id, or creates one linked to that detail.
    ''' The duration comes from txtCantidad, which the role branch of rblTipoDetalle prefills.
    ''' </summary>
    Public Sub s_guardarSoporte()
        Dim t_soporteActividad As cat_soporteActividad
        If m_bol_edicion = True AndAlso m_int_idDetalleTempario > 0 Then
            t_soporteActividad = New cat_soporteActividad(m_int_idDetalleTempario, web.f_int_usuarioActual)
        Else
            t_soporteActividad = New cat_soporteActividad(web.f_int_usuarioActual)
            t_soporteActividad.a_int_id_detalleTempario = m_int_idDetalleTempario
        End If

        With t_soporteActividad
            .a_dbl_duracion = CDbl(txtCantidad.Text)
            .a_int_id_cargo = busCargo.ValorSeleccionado
            ' The role's displayed name is stored as the support activity's text.
            .a_str_soporteActividad = busCargo.TextoSeleccionado
            If m_bol_edicion Then
                lbl_mensaje.Text = .f_strActualizar(Nothing)
            Else
                lbl_mensaje.Text = .f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual("cat_soporteActividad"), Nothing)
            End If


        End With

    End Sub
    Protected Sub rblTipoDetalle_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rblTipoDetalle.SelectedIndexChanged
        ' Value 0 switches the form to spare-part entry; any other value switches it to support by
        ' role, where the quantity box means duration.
        If CDbl(rblTipoDetalle.SelectedValue) = 0 Then
            busRepuesto.Visible = True '--------------------REPUESTO--------------------
            lblRepuestoActividad.Visible = True
            busCargo.Visible = False
            lblCargo.Visible = False
            busRepuesto.s_enlazar()
            lblCantidadFabricante.Visible = True
            lblCantidad.Text = Resources.res_metadata.cat_detalletempario_cantidadestandar
            lblorden.Visible = True
            txtOrden.Visible = True
            txtCantidadFabricante.Visible = True


        Else
            busRepuesto.Visible = False '--------------------CARGO--------------------
            lblRepuestoActividad.Visible = False
            busCargo.Visible = True
            lblCargo.Visible = True
            busCargo.s_enlazar()
            lblCantidad.Text = Resources.res_metadata.cat_soporteactividad_duracion
            lblCantidadFabricante.Visible = False
            lblorden.Visible = False
            txtOrden.Visible = False
            txtCantidadFabricante.Visible = False

            ' Prefills the duration with the tempario's estimated duration.
            txtCantidad.Text = (New cat_catalogo_tempario(Me.m_int_idTempario, web.f_int_usuarioActual)).a_dbl_duracionEstimada

        End If

    End Sub

    Protected Sub btiAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles btiAceptar.Click
        ' The support save only runs when the role picker is shown. With stored ids the bulk
        ' system update runs, otherwise the single item is saved.
        If rblTipoDetalle.Visible = True AndAlso busCargo.Visible Then
            s_guardarSoporte()
        ElseIf String.IsNullOrEmpty(m_str_idsDetalleTempario) Then
            s_guardarDetalleTempario()
        Else
            s_guardarDetalleVariosItems(m_str_idsDetalleTempario)
        End If
        ' Success is an empty message. OnAceptar then reports command "detalleTempario" with
        ' a_int_idRegistro.
        If lbl_mensaje.Text = "" Then
            MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("detalleTempario", a_int_idRegistro))
        End If
    End Sub

    ''' <summary>
    ''' Also called directly, with Nothing arguments, from s_mostrarDetalleActividad. When a catalog
    ''' is already selected, the filter keeps that catalog in the list; otherwise it drops every
    ''' catalog already used for this tempario and system.
    ''' </summary>
    Protected Sub busTipoCatalogo_seleccionar(sender As Object, e As EventArgs) Handles busTipoCatalogo.seleccionar
        busCatalogo.Visible = True
        lblcatalogo.Visible = True
        btiAceptar.Visible = True
        If busCatalogo.ValorSeleccionado > 0 Then
            busCatalogo.a_str_filtros = "id_subtipoCatalogo in(select id from cat_subtipocatalogo where id_tipocatalogo=" & busTipoCatalogo.ValorSeleccionado &
                ") and id not in(select id_catalogo from cat_detalleTempario where [id_catalogo.tempario]=" & m_int_idTempario & " and id_sistema=" &
                 busSistema.ValorSeleccionado & " and id_catalogo<>" & busCatalogo.ValorSeleccionado & " and active=1)"
        Else
            busCatalogo.a_str_filtros = "id_subtipoCatalogo in(select id from cat_subtipocatalogo where id_tipocatalogo=" & busTipoCatalogo.ValorSeleccionado &
                ") and id not in(select id_catalogo from cat_detalleTempario where [id_catalogo.tempario]=" & m_int_idTempario & " and id_sistema=" &
                 busSistema.ValorSeleccionado & " and active=1)"

        End If
        busCatalogo.s_enlazar()

        ' Type 3 shows the test, detail-kind and spare-part controls. busCatalogo.a_bol_postBack
        ' is set only for type 3, the only type for which busCatalogo_seleccionar does any work.
        If busTipoCatalogo.ValorSeleccionado = 3 Then
            busPrueba.Visible = True
            lblPrueba.Visible = True
            lblTipoDetalleActividad.Visible = True
            rblTipoDetalle.Visible = True
            lblRepuestoActividad.Visible = True
            busRepuesto.s_enlazar()
            busRepuesto.Visible = True
            busCatalogo.a_bol_postBack = True

        Else
            busPrueba.Visible = False
            lblPrueba.Visible = False
            lblTipoDetalleActividad.Visible = False
            rblTipoDetalle.Visible = False
            lblRepuestoActividad.Visible = False
            busRepuesto.Visible = False
            busCatalogo.a_bol_postBack = False
        End If

    End Sub

    Protected Sub busCatalogo_seleccionar(sender As Object, e As EventArgs) Handles busCatalogo.seleccionar

        If busTipoCatalogo.ValorSeleccionado = 3 Then
            ' Picking a type 3 catalog prefills the quantity with that activity's estimated
            ' duration; the second constructor argument is passed as -1.
            Dim t_actividad As cat_catalogo_actividad = New cat_catalogo_actividad(busCatalogo.ValorSeleccionado, -1)
            txtCantidad.Text = t_actividad.a_dbl_duracionEstimada

        End If
    End Sub


End Class
End Namespace
