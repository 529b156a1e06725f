Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports capadatos.samm_datos
Imports website.samm_web.web

Namespace samm_componentes
Partial Public Class controles_equ_pop_soporte
    Inherits Componente

#Region "Propiedades"
    ''' <summary>
    ''' Kept in ViewState so btiAceptar_Click still has the unit after a postback; an unset value
    ''' reads as 0.
    ''' </summary>
    Private Property m_int_idEquipo() As Integer
        Get
            Return ViewState("m_int_idEquipo")
        End Get
        Set(ByVal p_int_value As Integer)
            ViewState("m_int_idEquipo") = p_int_value
        End Set
    End Property
    ''' <summary>
    ''' Sets the mode of the whole panel: False sends the unit out, True takes it back; an unset
    ''' value reads as False.
    ''' </summary>
    Private Property m_bol_estaEnSoporte() As Boolean
        Get
            Return ViewState("m_bol_estaEnSoporte")
        End Get

        Set(ByVal p_bol_value As Boolean)
            ViewState("m_bol_estaEnSoporte") = p_bol_value
        End Set
    End Property
#End Region

#Region "Métodos Heredados"
    ''' <summary>
    ''' p_str must be the numeric unit id. The support check has to run before
    ''' s_inicializarControles, because that method shows or hides fields by m_bol_estaEnSoporte.
    ''' </summary>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)

        'id de equipo que se manda a soporte (o se va a terminar de soporte)
        m_int_idEquipo = p_str

        'Verificar si el equipo está en soporte, si no, pintar parámetros de selección
        'si está en soporte, pintar la fecha de devolución y terminar el soporte
        m_bol_estaEnSoporte = Equipo.f_int_equipoEnSoporte(m_int_idEquipo, f_str_empresaActual("equ_equipo")) > 0

        'inicializar controles
        s_inicializarControles()
    End Sub

#End Region

#Region "Eventos Controles"
    Protected Sub busCliente_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles busCliente.seleccionar
        'Enlazar el control de sucursales pasándole el id del cliente, siempre y cuando el id del cliente sea mayor que cero
        If busCliente.ValorSeleccionado > 0 Then
            busSucursal.a_str_filtroTemporal = "id_tercero=" & busCliente.ValorSeleccionado
        Else
            busSucursal.a_str_filtroTemporal = ""
        End If
        ' Rebind every time so the branch list follows the new filter, including the unfiltered
        ' case.
        busSucursal.s_enlazar()
    End Sub

    Protected Sub btiAceptar_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btiAceptar.Click
        'Si es soporte, mandarlo a soporte; si no, devolverlo de soporte
        If Not m_bol_estaEnSoporte Then
            ' A hidden meter field sends 0 instead of its text. An empty message means success;
            ' sending out uses the exit document type, returning uses the entry type.
            lblMensaje.Text = Equipo.f_str_generarSoporte(fecFecha.FechaSeleccionada, IIf(txtHorometro.Visible, txtHorometro.Text, 0), m_int_idEquipo, busSucursal.ValorSeleccionado, busCliente.ValorSeleccionado, 0, f_str_licencia(True), f_str_empresaActual("equ_equipo"), f_str_empresaActual("doc_documento.salida"), f_str_empresaActual("doc_estadoTipoDocumento"), f_int_usuarioActual())
        Else
            ' Starts at 0 and is passed to f_str_devolverSoporte before the receipt redirect uses
            ' it.
            Dim l_int_idDoc As Integer = 0
            lblMensaje.Text = Equipo.f_str_devolverSoporte(fecFecha.FechaSeleccionada, IIf(txtHorometro.Visible, txtHorometro.Text, 0), m_int_idEquipo, l_int_idDoc, f_str_licencia(True), f_str_empresaActual("equ_equipo"), f_str_empresaActual("doc_documento.entrada"), f_str_empresaActual("doc_estadoTipoDocumento"), f_int_usuarioActual())

            'Si se marcó imprimir recibo de entrada y el movimiento fue exitoso, llevar a la página del documento
            If chkImprimirEntrada.Visible And chkImprimirEntrada.Checked And lblMensaje.Text = "" Then
                ' Response.Redirect ends the response here, so OnAceptar below does not run when a
                ' receipt is printed.
                Response.Redirect("../../forms/doc/doc_documento_entrada.aspx?id=" & l_int_idDoc)
            End If
        End If

        'Si no hubo problemas al mover el equipo a terminar el soporte, ejecutar el evento aceptar, de lo contrario traducir el texto desde el archivo, si aplica
        If lblMensaje.Text = "" Then
            MyBase.OnAceptar(New CommandEventArgs("soporte", ""))
        Else
            'Traducir texto
            Dim l_str_mensaje As String = f_str_textoDesdeArchivoRecurso("res_mensajes", lblMensaje.Text)

            'Si se encontró texto cambiar el label
            If l_str_mensaje <> "" Then
                ' If no resource entry matches, the original text stays, so plain messages are
                ' still shown.
                lblMensaje.Text = l_str_mensaje
            End If
        End If
    End Sub
#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Needs m_int_idEquipo and m_bol_estaEnSoporte set first.
    ''' </summary>
    Public Sub s_inicializarControles()
        'Obtener el equipo para saber que información pintar
        Dim l_equ_equipo As New capadatos.samm_datos.equ_equipo(m_int_idEquipo, -1)

        'Si está en soporte, no hay que pintar lo de cliente, sucursal y punto
        busCliente.Visible = Not m_bol_estaEnSoporte
        busSucursal.Visible = Not m_bol_estaEnSoporte
        lblTerceroEtiqueta.Visible = Not m_bol_estaEnSoporte
        lblSucursalEtiqueta.Visible = Not m_bol_estaEnSoporte
        ' Also checked in btiAceptar_Click, so the receipt is only offered when taking a unit
        ' back.
        chkImprimirEntrada.Visible = m_bol_estaEnSoporte

        If Not m_bol_estaEnSoporte Then
            'buscar el terecro por defecto, si lo hay
            lblFechaTraza.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechaSoporte") 'Cuando está en soporte la leyenda de la fecha cambian
            ' The customer is bound first because its selected value, if any, drives the branch
            ' filter below.
            busCliente.s_enlazar()

            'Enlazar el control de sucursales pasándole el id del cliente, siempre y cuendo el id del cliente sea mayor que cero
            If busCliente.ValorSeleccionado > 0 Then
                busSucursal.a_str_filtroTemporal = "id_tercero=" & busCliente.ValorSeleccionado
            Else
                busSucursal.a_str_filtroTemporal = ""
            End If
            busSucursal.s_enlazar()
        Else
            lblFechaTraza.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_equ", "fechaDevolucion") 'Cuando está en soporte la leyenda de la fecha cambian
        End If

        'Siempre visualizar el tercero y la sucursal de la que salió (de la que tiene ahora)
        lblTercero.Text = (New ter_tercero(l_equ_equipo.a_int_id_tercero, -1)).a_str_tercero
        lblSucursal.Text = (New ter_sucursal(l_equ_equipo.a_int_id_sucursal, -1)).a_str_sucursal

        'Verificar si se debe pintar el horómetro
        If Equipo.f_bol_manejaHorometro(l_equ_equipo.a_int_id_catalogo_equipo) Then
            'Mostrar objetos
            txtHorometro.Visible = True
            lblHorometro.Visible = True

            'Pintar el separador decimal acorde a la cultura
            ftb_horometro.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator

            'Si el separador decimal es una coma, se debe realizar una validación en javascript para contar cuantos decimales se han digitado cuando se deje escribir...
            If ftb_horometro.ValidChars = "," Then
                ' Only attached for a comma separator; with any other separator the extender alone
                ' filters input.
                txtHorometro.Attributes("onkeypress") = "javascript:pulsaNumero(event,this.id);"
            End If
        Else
            'Ocultar objetos
            txtHorometro.Visible = False
            ' With the meter hidden, btiAceptar_Click sends 0 as the reading.
            lblHorometro.Visible = False
        End If
    End Sub
#End Region

End Class
End Namespace
