' Drives a user control that shows, searches, creates, edits and duplicates a catalogue tempario
' record, changing its look and behaviour with the inherited form state a_enu_estadoFormulario.
' Page_Load fills labels and numeric input rules once, and s_enlazar copies a stored record into
' the controls and then picks the state. s_cambiarEstadoControles, overridden from the base form,
' restyles every control for that state, rebuilds the modoAjuste list and reapplies the visibility
' that depends on Proyectar. The save button either writes the record through s_guardarFormulario
' (modificar or duplicar) or, in buscar, builds a filter string with f_str_obtenerFiltro, and in
' both cases notifies the host grid through OnActualizaGrilla. State shared between these steps
' lives in inherited members such as a_int_idRegistroSeleccionado and a_int_idRegistroDuplicar,
' plus m_bol_registroEditable.
Imports capadatos
Imports samm_logica
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports controles
Imports interfaces
Imports System.Globalization
Imports System.Web.UI
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_seg_cat_catalogo_tempario
   Inherits website.samm_web.formularioASCX

   ''' <summary>
   ''' Set by s_enlazar from Aplicacion.f_bol_registroEditable for the loaded uid and read only
   ''' there; when False the buscadores get display text instead of a selected id, and the form is
   ''' forced into consultar.
   ''' </summary>
   Private m_bol_registroEditable As Boolean

#Region "//METODOS PERSONALIZADOS"

  ''' <summary>
  ''' Labels, validator header and keypress attributes are set only on the first request; on
  ''' postbacks they are expected to come back from view state, so anything that must change per
  ''' request belongs elsewhere.
  ''' </summary>
  Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
      If Not IsPostBack Then
        s_inicializarControles()
      End If
  End Sub

  ''' <summary>
  ''' Only modificar and duplicar save, and buscar only raises a filter; in any other state, such as
  ''' consultar, the click does nothing.
  ''' </summary>
  Protected Sub imbGuardar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGuardar.Click
      'se almacenan los datos ingresados si se habia seleccionado un comando de crear o duplicar
      If a_enu_estadoFormulario = enu_estadoFormulario.modificar Or a_enu_estadoFormulario = enu_estadoFormulario.duplicar Then

         ' May return early with a message in lbl_mensaje, or throw when the data layer reports an
         ' error, in which case none of the steps below run.
         s_guardarFormulario()
         '1. Dependiendo el enlace a Proyectar seleccionado, se ocultan sus respectivos controles
          s_esconderSegunEnlaceAProyectar()
          '2. Si no se genera ningun mensaje se debe actualizar la grilla
          If lbl_mensaje.Text = "" Then

              ' lbl_mensaje is empty only when s_guardarFormulario passed both of its checks
              ' (definition and inventory code), so the grid is told to refresh only after a real
              ' save.
              OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("guardarRegistro", ""))
              '3. se actualiza la barra
              CType(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
          End If
      ElseIf a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
         ' The CommandArgument carries the complete filter string, for example "1=1 and [enTaller]
         ' = 1", for the host to apply to its grid.
         OnActualizaGrilla(New System.Web.UI.WebControls.CommandEventArgs("ActualizaGrilla", f_str_obtenerFiltro()))
      End If
  End Sub

  ''' <summary>
  ''' Toggling the help checkbox adds or removes the client-side help bubble handlers on every field
  ''' of the form.
  ''' </summary>
  Protected Sub chb_ayudaCampo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chb_ayudaCampo.CheckedChanged
      If chb_ayudaCampo.Checked Then
         ' This replaces the onclick that s_esconderSegunProyectar placed on rbl_proyectar; that
         ' script comes back only when s_cambiarEstadoControles runs again.
         establecerToolTipAyuda()
      Else
         quitarToolTipAyuda()
      End If
   End Sub

  ' Proyectar switched in the browser: the period checks follow it before Guardar is validated.
  Protected Sub rbl_proyectar_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbl_proyectar.SelectedIndexChanged
      ' Runs on the server postback, so the display styles and the required validators of the
      ' period fields match the new Proyectar value even without the client script.
      s_esconderSegunEnlaceAProyectar()
  End Sub

  ''' <summary>
  ''' One-time setup of captions, numeric input rules and the subtype filter; called from Page_Load
  ''' only when the request is not a postback.
  ''' </summary>
  Public Sub s_inicializarControles()
      lbl_catalogo_tempario.Text = Resources.res_metadata.cat_catalogo_tempario_catalogo_tempario
      lbl_catalogo_codigo.Text = Resources.res_metadata.cat_catalogo_catalogo_codigo
      lbl_id_tipoServicio.Text = Resources.res_metadata.cat_catalogo_tempario_id_tiposervicio
      lbl_modoAjuste.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_tempario_modoajuste")

      lbl_duracionEstimada.Text = Resources.res_metadata.cat_catalogo_tempario_duracionestimada

      'se cambia la propiedad validChars de los FilteredTextBox dependiendo de la configuracion regional
      ftb_duracionEstimada.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
      ' Both the value box and its _bus upper-bound box accept the culture's currency decimal
      ' separator, for example "," under a culture that writes 12,5.
      ftb_duracionEstimada_bus.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
      ' Only when the separator is a comma are the keypress handlers attached;
      ' establecerToolTipAyuda adds pulsaNumero again under the same test because it overwrites
      ' onkeypress.
      If ftb_duracionEstimada.ValidChars = "," Then
         txt_duracionEstimada.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
         txt_duracionEstimada_bus.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
      End If


      lbl_enTaller.Text = Resources.res_metadata.cat_catalogo_tempario_entaller
      lbl_esCiclico.Text = Resources.res_metadata.cat_catalogo_tempario_esciclico
      lbl_detieneEquipos.Text = Resources.res_metadata.cat_catalogo_tempario_detieneequipos
      lbl_proyectar.Text = Resources.res_metadata.cat_catalogo_tempario_proyectar


      lbl_incluirMenores.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_tempario_incluirmenores")

      lbl_horasDetencion.Text = Resources.res_metadata.cat_catalogo_tempario_horasdetencion

      'se cambia la propiedad validChars de los FilteredTextBox dependiendo de la configuracion regional
      ftb_horasDetencion.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
      ' Same culture-driven rule as for duracionEstimada, applied to horasDetencion and its search
      ' upper bound.
      ftb_horasDetencion_bus.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
      If ftb_horasDetencion.ValidChars = "," Then
         txt_horasDetencion.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
         txt_horasDetencion_bus.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
      End If

      lbl_periodoHoras.Text = Resources.res_metadata.cat_catalogo_tempario_periodohoras
      lbl_facturaTodo.Text = Resources.res_metadata.cat_catalogo_tempario_facturatodo
      lbl_periodoDias.Text = Resources.res_metadata.cat_catalogo_tempario_periododias
      lbl_id_familia.Text = Resources.res_metadata.cat_catalogo_id_familia
      lbl_id_subTipoCatalogo.Text = Resources.res_metadata.cat_catalogo_id_subtipocatalogo
      lbl_codigoInventario.Text = Resources.res_metadata.cat_catalogo_codigoinventario
      lbl_precioVenta.Text = Resources.res_metadata.cat_catalogo_precioventa
      lbl_tiempoConsecucion.Text = Resources.res_metadata.cat_catalogo_tiempoconsecucion
      lbl_esNacional.Text = Resources.res_metadata.cat_catalogo_esnacional
      lbl_id_impuesto.Text = Resources.res_metadata.cat_catalogo_id_impuesto
    ' Caption shown at the top of the validation summary that lists the missing required fields.
    vlsFormulario.HeaderText = Resources.res_mensajes.camposObligatorios

      'se filtra el subtipo de catalogo pues solo deben salir los subtipos de catalogo de servicios de tipo catalogo
      bus_subTipoCatalogo.a_str_filtros = "id_tipoCatalogo=" & 4 'subtipos de catalogo para servicios
      ' Restricts the subtype buscador to the records that match this filter expression before it
      ' is bound.
      lbl_descripcion.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "cat_catalogo_descripcion")

      lbl_bloquearCostear.Text = Resources.res_metadata.cat_catalogo_bloquearcostear

      'se cambia la propiedad validChars de los FilteredTextBox dependiendo de la configuracion regional
      ftb_precioVenta.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
      ' Same decimal rule for the sale price; in modificar and duplicar s_cambiarEstadoControles
      ' later replaces ftb_precioVenta.ValidChars with Aplicacion.f_str_validarCaracteres.
      ftb_precioVenta_bus.ValidChars = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
      If ftb_precioVenta.ValidChars = "," Then
         txt_precioVenta.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
         txt_precioVenta_bus.Attributes.Item("onkeypress") = "javascript:return pulsaNumero(event,this.id);"
      End If

   End Sub

   ''' <summary>
   ''' The base implementation runs first, then each state gets its CSS classes: "_blo" suffixes in
   ''' consultar, "_bus" in buscar and plain classes in modificar and duplicar.
   ''' </summary>
   Protected Overrides Sub s_cambiarEstadoControles()
      MyBase.s_cambiarEstadoControles()
    ' Passed ByVal to AdicionarItemsmodoAjuste, which assigns fresh ListItem instances to it, so
    ' this initial instance is never added to the list.
    Dim item As System.Web.UI.WebControls.ListItem = New System.Web.UI.WebControls.ListItem()

    If (a_enu_estadoFormulario = enu_estadoFormulario.consultar) Then

         ' Consultar hides the upper-bound search boxes, drops the required rule on tipoServicio
         ' and shows tiempoConsecucion and esNacional before locking the styles.
         s_ocultarControlesBusqueda()
         s_quitarPropiedadesEdicion()
         s_controlesCreacionTempario(True)

         'propiedades del estado consultar
         txt_catalogo_tempario.CssClass = "txt_formulario_blo"
         bus_tipoServicio.CssClass = "_blo"
         txt_duracionEstimada.CssClass = "txt_numero_blo"
         rbl_enTaller.CssClass = "rbl_blo"
         rbl_esCiclico.CssClass = "rbl_blo"
         rbl_detieneEquipos.CssClass = "rbl_blo"
         rbl_proyectar.CssClass = "rbl_blo"
         drp_modoAjuste.CssClass = "drp_blo"
         rbl_incluirMenores.CssClass = "rbl_blo"
         txt_horasDetencion.CssClass = "txt_numero_blo"
         txt_periodoHoras.CssClass = "txt_entero_blo"
         rbl_facturaTodo.CssClass = "rbl_blo"
         txt_periodoDias.CssClass = "txt_entero_blo"

         ' Consultar styles every field with a "_blo" class; only the CSS class is changed here,
         ' and whether the controls are actually read-only is left to the stylesheet and the base
         ' class.
         Dim obj_cat_catalogo As New samm_datos.cat_catalogo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

         txt_catalogo_codigo.CssClass = "txt_formulario_blo"
       bus_familia.CssClass = "_blo"
         bus_subTipoCatalogo.CssClass = "_blo"
       txt_codigoInventario.CssClass = "txt_formulario_blo"
         txt_precioVenta.CssClass = "txt_precio_blo"
       txt_tiempoConsecucion.CssClass = "txt_entero_blo"
         rbl_esNacional.CssClass = "rbl_blo"
         bus_impuesto.CssClass = "_blo"
         txt_descripcion.CssClass = "txt_formulario_blo"
         rbl_bloquearCostear.CssClass = "rbl_blo"
      End If

      If (a_enu_estadoFormulario = enu_estadoFormulario.buscar) Then

         ' Cleared first so the search starts from blank criteria, then the range "a" boxes are
         ' shown next to each lower-bound box.
         s_limpiarControles()
         s_mostrarControlesBusqueda()
         s_quitarPropiedadesEdicion()
         ' Search also shows tiempoConsecucion and esNacional, because f_str_obtenerFiltro can
         ' filter on them.
         s_controlesCreacionTempario(True)

         'propiedades del estado buscar
         txt_catalogo_tempario.CssClass = "txt_formulario_bus"
         bus_tipoServicio.CssClass = "_bus"
         txt_duracionEstimada.CssClass = "txt_numero_bus"
         rbl_enTaller.CssClass = "rbl_bus"
         rbl_esCiclico.CssClass = "rbl_bus"
         rbl_detieneEquipos.CssClass = "rbl_bus"
         rbl_proyectar.CssClass = "rbl_bus"
         drp_modoAjuste.CssClass = "drp_bus"
         rbl_incluirMenores.CssClass = "rbl_bus"
         txt_horasDetencion.CssClass = "txt_numero_bus"
         txt_periodoHoras.CssClass = "txt_entero_bus"
         rbl_facturaTodo.CssClass = "rbl_bus"
         txt_periodoDias.CssClass = "txt_entero_bus"

         Dim obj_cat_catalogo As New samm_datos.cat_catalogo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

         txt_catalogo_codigo.CssClass = "txt_formulario_bus"
       bus_familia.CssClass = "_bus"
       bus_subTipoCatalogo.CssClass = "_bus"
       txt_codigoInventario.CssClass = "txt_formulario_bus"
         txt_precioVenta.CssClass = "txt_precio_bus"
       txt_tiempoConsecucion.CssClass = "txt_entero_bus"
         rbl_esNacional.CssClass = "rbl_bus"
         bus_impuesto.CssClass = "_bus"
         txt_descripcion.CssClass = "txt_formulario_bus"
         rbl_bloquearCostear.CssClass = "rbl_bus"
      End If

      ' Both modificar and duplicar edit the record through the same controls; they differ only
      ' inside s_guardarFormulario, after an insert.
      If (a_enu_estadoFormulario = enu_estadoFormulario.modificar Or a_enu_estadoFormulario = enu_estadoFormulario.duplicar) Then

         s_ocultarControlesBusqueda()
         ' Makes tipoServicio required in the "form" validation group and binds its buscador.
         s_controlesEdicion()

       'propiedades del estado modificar o duplicar
       If (a_int_idRegistroSeleccionado = 0) Then
         ' When the record is new (id 0), tiempoConsecucion and esNacional are hidden; for an
         ' existing record this call is skipped and their visibility stays as it was before.
         s_controlesCreacionTempario(False)
       End If
         txt_catalogo_tempario.CssClass = "txt_formulario"
         bus_tipoServicio.CssClass = ""
         txt_duracionEstimada.CssClass = "txt_numero"
         rbl_enTaller.CssClass = "rbl"
         rbl_esCiclico.CssClass = "rbl"
         rbl_detieneEquipos.CssClass = "rbl"
         rbl_proyectar.CssClass = "rbl"
         rbl_incluirMenores.CssClass = "rbl"
         txt_horasDetencion.CssClass = "txt_numero"
         txt_periodoHoras.CssClass = "txt_entero"
         rbl_facturaTodo.CssClass = "rbl"
         txt_periodoDias.CssClass = "txt_entero"

         Dim obj_cat_catalogo As New samm_datos.cat_catalogo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

         txt_catalogo_codigo.CssClass = "txt_formulario"
       bus_familia.CssClass = ""
         bus_subTipoCatalogo.CssClass = ""
       txt_codigoInventario.CssClass = "txt_formulario"
         drp_modoAjuste.CssClass = "drp"
         txt_precioVenta.CssClass = "txt_precio"
       txt_tiempoConsecucion.CssClass = "txt_entero"
         rbl_esNacional.CssClass = "rbl"
         bus_impuesto.CssClass = ""
         txt_descripcion.CssClass = "txt_formulario"
         rbl_bloquearCostear.CssClass = "rbl"
       If (a_int_idRegistroSeleccionado = 0) Then
         ' A new record starts with bloquearCostear at "0", so s_guardarFormulario always has a
         ' value to convert for it.
         rbl_bloquearCostear.SelectedValue = "0"
       End If
         ' Replaces the culture decimal separator set at init; from here on,
         ' establecerToolTipAyuda's test against "," uses this new value.
         ftb_precioVenta.ValidChars = samm_logica.Aplicacion.f_str_validarCaracteres
      End If

      'se adicionan los items de modo Ajuste
      AdicionarItemsmodoAjuste(item)
      'Cuando cambia el estado se validan si se ocultan o se muestran los controles asociados al enlace a proyectar
      s_esconderSegunEnlaceAProyectar()
      ' Order matters: the list is rebuilt before the visibility rules run, and
      ' s_esconderSegunProyectar needs the final state because it adds the search-only targets in
      ' buscar.
      s_esconderSegunProyectar()
   End Sub

   ''' <summary>
   ''' Rebuilds the modoAjuste dropdown from scratch on each call; the t_item argument only serves
   ''' as a variable, and its incoming value is discarded.
   ''' </summary>
   Public Sub AdicionarItemsmodoAjuste(ByVal t_item As System.Web.UI.WebControls.ListItem)
      'Capturar periodo seleccionado
      drp_modoAjuste.Items.Clear()
      ' Only buscar gets a leading "seleccione" item with value "", which f_str_obtenerFiltro
      ' takes as no modoAjuste condition.
      If a_enu_estadoFormulario = enu_estadoFormulario.buscar Then
            t_item = New System.Web.UI.WebControls.ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "seleccione"), "")
            drp_modoAjuste.Items.Add(t_item)
            drp_modoAjuste.SelectedValue = ""
      End If

          ' The three options use values 0, 1 and 2 and take their captions from the resource keys
          ' shown; these values are what s_guardarFormulario stores in a_int_modoAjuste.
          t_item = New System.Web.UI.WebControls.ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "horometroExacto"), CInt(0))
          drp_modoAjuste.Items.Add(t_item)

          t_item = New System.Web.UI.WebControls.ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "horometroTempario"), CInt(1))
         drp_modoAjuste.Items.Add(t_item)

         t_item = New System.Web.UI.WebControls.ListItem(web.f_str_textoDesdeArchivoRecurso("res_controles", "cicloTempario"), CInt(2))
         drp_modoAjuste.Items.Add(t_item)

      ' Items.Clear above dropped any earlier selection, so in edit states the value is read again
      ' from the stored record for a_int_idRegistroSeleccionado.
      If (a_enu_estadoFormulario = enu_estadoFormulario.modificar Or a_enu_estadoFormulario = enu_estadoFormulario.duplicar) Then
         Dim cat_tempario As New samm_datos.cat_catalogo_tempario(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

         drp_modoAjuste.SelectedValue = cat_tempario.a_int_modoAjuste
      End If
   End Sub
   'S26
   Public Sub s_esconderSegunEnlaceAProyectar()
      ' Value "0" hides the labels and inputs of incluirMenores, modoAjuste, the two periods and
      ' esCiclico; any other value, including no selection after s_limpiarControles, shows them.
      If (rbl_proyectar.SelectedValue = "0") Then

           lbl_incluirMenores.Attributes.Item("style") = "display:none"
           lbl_modoAjuste.Attributes.Item("style") = "display:none"
           lbl_periodoDias.Attributes.Item("style") = "display:none"
           lbl_periodoHoras.Attributes.Item("style") = "display:none"
           rbl_incluirMenores.Attributes.Item("style") = "display:none"
           drp_modoAjuste.Attributes.Item("style") = "display:none"
           txt_periodoDias.Attributes.Item("style") = "display:none"
           txt_periodoHoras.Attributes.Item("style") = "display:none"
           lbl_esCiclico.Attributes.Item("style") = "display:none"
           rbl_esCiclico.Attributes.Item("style") = "display:none"

      Else

           ' "display:" with no value clears the inline display rule, so the element returns to
           ' its stylesheet display instead of being forced to a fixed one.
           lbl_incluirMenores.Attributes.Item("style") = "display:"
           lbl_modoAjuste.Attributes.Item("style") = "display:"
           lbl_periodoDias.Attributes.Item("style") = "display:"
           lbl_periodoHoras.Attributes.Item("style") = "display:"
           rbl_incluirMenores.Attributes.Item("style") = "display:"
           drp_modoAjuste.Attributes.Item("style") = "display:"
           txt_periodoDias.Attributes.Item("style") = "display:"
           txt_periodoHoras.Attributes.Item("style") = "display:"
           lbl_esCiclico.Attributes.Item("style") = "display:"
           rbl_esCiclico.Attributes.Item("style") = "display:"
      End If
      ' The period boxes are required only while they show (Proyectar not "0").
      rfv_periodoDias.Enabled = rbl_proyectar.SelectedValue <> "0"
      ' Both period validators share one switch, so one period cannot be required while the other
      ' is not.
      rfv_periodoHoras.Enabled = rfv_periodoDias.Enabled

   End Sub
   ''' <summary>
   ''' Builds the client onclick of rbl_proyectar as one chained script so the browser can hide or
   ''' show the same elements, and switch the period validators, without a postback.
   ''' </summary>
   Public Sub s_esconderSegunProyectar()
      'FV2
      rbl_proyectar.Attributes.Item("onclick") = "javascript:validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_incluirMenores.ClientID & "'));"
      rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_modoAjuste.ClientID & "'));"
      rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoDias.ClientID & "'));"
      rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoHoras.ClientID & "'));"
      rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & rbl_incluirMenores.ClientID & "'));"
      rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & drp_modoAjuste.ClientID & "'));"
      rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & txt_periodoDias.ClientID & "'));"
      rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & txt_periodoHoras.ClientID & "'));"
      rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_esCiclico.ClientID & "'));"
      rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & rbl_esCiclico.ClientID & "'));"
      ' ValidatorEnable toggles the required-field validators in the browser to match, mirroring
      ' what s_esconderSegunEnlaceAProyectar does on the server.
      rbl_proyectar.Attributes.Item("onclick") += ";ValidatorEnable(document.getElementById('" & rfv_periodoDias.ClientID & "'),document.getElementById('" & rbl_proyectar.ClientID & "_0').checked);"
      rbl_proyectar.Attributes.Item("onclick") += ";ValidatorEnable(document.getElementById('" & rfv_periodoHoras.ClientID & "'),document.getElementById('" & rbl_proyectar.ClientID & "_0').checked);"
     
      ' The range labels and upper-bound boxes of the periods are only shown in buscar, so only
      ' then are they added to the Proyectar script.
      If (a_enu_estadoFormulario = enu_estadoFormulario.buscar) Then
         rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoHoras_busA.ClientID & "'));"
         rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoHoras_busDesde.ClientID & "'));"
         rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoDias_busDesde.ClientID & "'));"
         rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & lbl_periodoDias_busA.ClientID & "'));"
         rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & txt_periodoDias_bus.ClientID & "'));"
         rbl_proyectar.Attributes.Item("onclick") += ";validar_proyeccion(document.getElementById('" & rbl_proyectar.ClientID & "_0').checked,document.getElementById('" & txt_periodoHoras_bus.ClientID & "'));"
      End If
   End Sub

   ''' <summary>
   ''' Clears every edit and search value; setting a list's SelectedValue to Nothing clears its
   ''' selection, so the radio lists and dropdown end up with nothing chosen.
   ''' </summary>
   Public Overrides Sub s_limpiarControles()

      txt_catalogo_tempario.Text = ""
      bus_tipoServicio.s_limpiar()
      txt_duracionEstimada.Text = ""
      rbl_enTaller.SelectedValue = Nothing
      rbl_esCiclico.SelectedValue = Nothing
      rbl_detieneEquipos.SelectedValue = Nothing
      rbl_proyectar.SelectedValue = Nothing
      rbl_incluirMenores.SelectedValue = Nothing
      txt_horasDetencion.Text = ""
      txt_periodoHoras.Text = ""
      rbl_facturaTodo.SelectedValue = Nothing
      txt_periodoDias.Text = ""
      txt_catalogo_codigo.Text = ""
      bus_familia.s_limpiar()
      bus_subTipoCatalogo.s_limpiar()
      txt_codigoInventario.Text = ""
      drp_modoAjuste.SelectedValue = Nothing
      txt_precioVenta.Text = ""
      txt_tiempoConsecucion.Text = ""
      rbl_esNacional.SelectedValue = Nothing
      bus_impuesto.s_limpiar()

      ' txt_descripcion is a custom control exposing its value through Texto, not Text, and the
      ' same property is read when saving and filtering.
      txt_descripcion.Texto = ""
      rbl_bloquearCostear.SelectedValue = Nothing
   End Sub

   ''' <summary>
   ''' Puts the initial cursor on the tempario name box after the base class handles focus.
   ''' </summary>
   Public Overrides Sub Focus()
      MyBase.Focus()      
      SetFocus(txt_catalogo_tempario.ClientID)
   End Sub


   ''' <summary>
   ''' Ignores ids of zero or below; for a positive id it copies the stored record into the controls
   ''' and ends by choosing modificar or consultar.
   ''' </summary>
   Public Sub s_enlazar(ByVal p_int_idRegistro As Integer)
      'si el registro existe se toman sus datos y se ponen en los controles
      If p_int_idRegistro > 0 Then
         'creacion del objeto a cargar
         Dim cat_catalogo_tempario As New samm_datos.cat_catalogo_tempario(p_int_idRegistro, web.f_int_usuarioActual)

         'si ya existe el registro se actualiza el identificador del registro
         a_int_idRegistroSeleccionado = p_int_idRegistro

         ' The uid and the table name "cat_catalogo.tempario" decide, through
         ' Aplicacion.f_bol_registroEditable, whether this record may be edited.
         a_str_uid = cat_catalogo_tempario.f_str_getUid()
         'se determina si se debe editar el registro tomado
         m_bol_registroEditable = Aplicacion.f_bol_registroEditable(a_str_uid, "cat_catalogo.tempario")

         ' r9
         If Not m_bol_registroEditable Then
            ' Fills the _aux text fields (tipoServicio, familia, subTipoCatalogo, impuesto) that
            ' the read-only branches below display instead of selected ids.
            cat_catalogo_tempario.f_str_enlazarAuxiliares()
         End If

         txt_catalogo_tempario.Text = cat_catalogo_tempario.a_str_catalogo_tempario
         If m_bol_registroEditable Then
            'React H34 M: Permitir cambiar el servicio
            bus_tipoServicio.ValorSeleccionado = cat_catalogo_tempario.a_int_id_tipoServicio
            ' When editable the buscador keeps the id and its text is cleared; when not, only the
            ' display text from the _aux field is set.
            bus_tipoServicio.a_str_texto = ""
         Else
            bus_tipoServicio.a_str_texto = cat_catalogo_tempario.a_str_tipoServicio_aux
         End If
         ' "{0:F}" gives two decimals in the current culture, for example 12.5 becomes "12.50", or
         ' "12,50" under a comma culture, which matches the ValidChars set in
         ' s_inicializarControles.
         txt_duracionEstimada.Text = String.Format("{0:F}", cat_catalogo_tempario.a_dbl_duracionEstimada)
         ' Booleans map to the radio values "1" and "0", the same strings s_guardarFormulario
         ' converts back and f_str_obtenerFiltro writes into the filter.
         If cat_catalogo_tempario.a_bol_enTaller Then
            rbl_enTaller.SelectedValue = "1"
         Else
            rbl_enTaller.SelectedValue = "0"
         End If
         If cat_catalogo_tempario.a_bol_esCiclico Then
            rbl_esCiclico.SelectedValue = "1"
         Else
            rbl_esCiclico.SelectedValue = "0"
         End If
         If cat_catalogo_tempario.a_bol_detieneEquipos Then
            rbl_detieneEquipos.SelectedValue = "1"
         Else
            rbl_detieneEquipos.SelectedValue = "0"
         End If
         If cat_catalogo_tempario.a_bol_proyectar Then
            rbl_proyectar.SelectedValue = "1"
         Else
            rbl_proyectar.SelectedValue = "0"
         End If
         If cat_catalogo_tempario.a_bol_incluirMenores Then
            rbl_incluirMenores.SelectedValue = "1"
         Else
            rbl_incluirMenores.SelectedValue = "0"
         End If
         ' For an Integer, Nothing equals 0, so a stored 0 takes the Else branch, which selects 0
         ' anyway; both branches select the stored value.
         If cat_catalogo_tempario.a_int_modoAjuste <> Nothing Then
            drp_modoAjuste.SelectedValue = cat_catalogo_tempario.a_int_modoAjuste
         Else
            drp_modoAjuste.SelectedValue = 0
         End If
         txt_horasDetencion.Text = String.Format("{0:F}", cat_catalogo_tempario.a_dbl_horasDetencion)
         ' Integer periods are written with no formatting, so a stored 0 shows as "0", which
         ' f_bol_revisonDefinicion treats as a value that was entered.
         txt_periodoHoras.Text = cat_catalogo_tempario.a_int_periodoHoras
         If cat_catalogo_tempario.a_bol_facturaTodo Then
            rbl_facturaTodo.SelectedValue = "1"
         Else
            rbl_facturaTodo.SelectedValue = "0"
         End If
         txt_periodoDias.Text = cat_catalogo_tempario.a_int_periodoDias
         Dim obj_cat_catalogo As New samm_datos.cat_catalogo(p_int_idRegistro, web.f_int_usuarioActual)

         txt_catalogo_codigo.Text = cat_catalogo_tempario.a_str_catalogo_codigo
         If m_bol_registroEditable Then
            bus_familia.ValorSeleccionado = cat_catalogo_tempario.a_int_id_familia
            bus_familia.a_str_texto = ""
         Else
            bus_familia.a_str_texto = cat_catalogo_tempario.a_str_familia_aux
         End If

         If m_bol_registroEditable Then
            bus_subTipoCatalogo.ValorSeleccionado = cat_catalogo_tempario.a_int_id_subTipoCatalogo
            bus_subTipoCatalogo.a_str_texto = ""
         Else
            bus_subTipoCatalogo.a_str_texto = cat_catalogo_tempario.a_str_subTipoCatalogo_aux
         End If

         If m_bol_registroEditable Then
            bus_impuesto.ValorSeleccionado = cat_catalogo_tempario.a_int_id_impuesto
            bus_impuesto.a_str_texto = ""
         Else
            bus_impuesto.a_str_texto = cat_catalogo_tempario.a_str_impuesto_aux
         End If
         txt_descripcion.Texto = cat_catalogo_tempario.a_str_descripcion
         txt_codigoInventario.Text = cat_catalogo_tempario.a_str_codigoInventario
         txt_precioVenta.Text = String.Format("{0:F}", cat_catalogo_tempario.a_dbl_precioVenta)
         txt_tiempoConsecucion.Text = cat_catalogo_tempario.a_int_tiempoConsecucion
         If cat_catalogo_tempario.a_bol_esNacional Then
            rbl_esNacional.SelectedValue = "1"
         Else
            rbl_esNacional.SelectedValue = "0"
         End If
         If cat_catalogo_tempario.a_bol_bloquearCostear Then
         rbl_bloquearCostear.SelectedValue = "1"
         Else
         rbl_bloquearCostear.SelectedValue = "0"
         End If
         ' The id was set to a positive value above, so here the outcome rests on
         ' a_bln_puedeEditar: modificar when editing is allowed, consultar otherwise, and
         ' consultar whenever the record is not editable.
         If m_bol_registroEditable Then
            If (a_int_idRegistroSeleccionado = 0 AndAlso a_bln_puedeCrear) Then
               a_enu_estadoFormulario = enu_estadoFormulario.modificar
            ElseIf (a_int_idRegistroSeleccionado > 0 AndAlso a_bln_puedeEditar) Then
               a_enu_estadoFormulario = enu_estadoFormulario.modificar
            Else
               a_enu_estadoFormulario = enu_estadoFormulario.consultar
            End If
         Else
            a_enu_estadoFormulario = enu_estadoFormulario.consultar
         End If

      End If
   End Sub

   'H23 
   Public Function f_bol_revisonDefinicion() As Boolean
      ' Returns False to block saving when the projection has no usable period; when Proyectar is
      ' "0" the result is always True.
      If txt_periodoHoras.Text <> "" Or txt_periodoDias.Text <> "" Or rbl_proyectar.SelectedValue = 0 Then

         ' Examples: hours "0", days "0", Proyectar "1" gives False; hours "0", days "30",
         ' Proyectar "1" gives True; hours "" and days "" with Proyectar "1" already gives False
         ' at the outer test.
         If txt_periodoHoras.Text <> "0" Or txt_periodoDias.Text <> "0" Or rbl_proyectar.SelectedValue = 0 Then
            Return True
         Else
            Return False
         End If
         
      Else
         Return False
      End If
   End Function

   ''' <summary>
   ''' Copies the controls onto a data object loaded with the current id, inserts it when the id is
   ''' 0 or updates it otherwise, and throws when the data layer returns an error text.
   ''' </summary>
   Public Sub s_guardarFormulario()

      'H23 definicion de proyeccion
      If Not f_bol_revisonDefinicion() Then
         ' Sets lbl_mensaje and returns, which imbGuardar_Click reads as "do not refresh the
         ' grid".
         lbl_mensaje.Text = Resources.res_mensajes.definicionTempario
         Exit Sub
      Else
         lbl_mensaje.Text = ""
      End If

      ' Starts from the stored values, so fields skipped below (buscadores at -1, radio lists with
      ' nothing chosen) keep what the record already had.
      Dim cat_catalogo_tempario As New samm_datos.cat_catalogo_tempario(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)
      Dim dtt_tempariosDuplicar As DataTable
      Dim int_catalogoDuplicar As Integer

      Dim str_resultadoTransaccion As String = ""

      cat_catalogo_tempario.a_str_catalogo_tempario = txt_catalogo_tempario.Text
    If bus_tipoServicio.ValorSeleccionado <> -1 Then
      cat_catalogo_tempario.a_int_id_tipoServicio = bus_tipoServicio.ValorSeleccionado
    End If
    If txt_duracionEstimada.Text <> "" Then
         ' CDbl follows the current culture, so "12,5" under a comma culture becomes 12.5; an
         ' empty box stores 0.
         cat_catalogo_tempario.a_dbl_duracionEstimada = CDbl(txt_duracionEstimada.Text)
    Else
    cat_catalogo_tempario.a_dbl_duracionEstimada = 0
    End If
    If drp_modoAjuste.SelectedValue <> "" Then
    ' The dropdown values are "0", "1" and "2" in edit states; the "" item only exists in buscar,
    ' so this guard mainly covers an empty list.
    cat_catalogo_tempario.a_int_modoAjuste = drp_modoAjuste.SelectedValue
    End If

    If rbl_enTaller.SelectedValue <> Nothing Then
         ' VB's string-to-Boolean conversion turns "1" into True and "0" into False; comparing
         ' with Nothing treats an empty selection as no value, so the stored value is kept.
         cat_catalogo_tempario.a_bol_enTaller = rbl_enTaller.SelectedValue
    End If
      If rbl_incluirMenores.SelectedValue <> Nothing Then
         cat_catalogo_tempario.a_bol_incluirMenores = rbl_incluirMenores.SelectedValue
      End If
      If rbl_esCiclico.SelectedValue <> Nothing Then
         cat_catalogo_tempario.a_bol_esCiclico = rbl_esCiclico.SelectedValue
      End If
    If rbl_detieneEquipos.SelectedValue <> Nothing Then
         cat_catalogo_tempario.a_bol_detieneEquipos = rbl_detieneEquipos.SelectedValue
    End If
    If rbl_proyectar.SelectedValue <> Nothing Then
         cat_catalogo_tempario.a_bol_proyectar = rbl_proyectar.SelectedValue
    End If
    If txt_horasDetencion.Text <> "" Then
    cat_catalogo_tempario.a_dbl_horasDetencion = CDbl(txt_horasDetencion.Text)
    Else
    cat_catalogo_tempario.a_dbl_horasDetencion = 0
    End If
    If txt_periodoHoras.Text <> "" Then
    ' CInt of the whole-number text; an empty box stores 0, which is why the definition check runs
    ' on the raw text before this point.
    cat_catalogo_tempario.a_int_periodoHoras = CInt(txt_periodoHoras.Text)
    Else
    cat_catalogo_tempario.a_int_periodoHoras = 0
    End If
    If rbl_facturaTodo.SelectedValue <> Nothing Then
         cat_catalogo_tempario.a_bol_facturaTodo = rbl_facturaTodo.SelectedValue
    End If
    If txt_periodoDias.Text <> "" Then
    cat_catalogo_tempario.a_int_periodoDias = CInt(txt_periodoDias.Text)
    Else
    cat_catalogo_tempario.a_int_periodoDias = 0
    End If

   
    Dim obj_cat_catalogo As New samm_datos.cat_catalogo(a_int_idRegistroSeleccionado, web.f_int_usuarioActual)

    cat_catalogo_tempario.a_str_catalogo_codigo = txt_catalogo_codigo.Text

      ' f_str_validarCodigo returns "" when the inventory code is accepted for this id and
      ' company; any other text is shown after the codigoNoValido message.
      Dim str_res As String = Catalogo.f_str_validarCodigo(txt_codigoInventario.Text, a_int_idRegistroSeleccionado, web.f_str_empresaActual("cat_catalogo"))
      If (str_res = "") Then
          cat_catalogo_tempario.a_str_codigoInventario = txt_codigoInventario.Text          
          lbl_mensaje.Text = ""
      Else
          lbl_mensaje.Text = Resources.res_mensajes.codigoNoValido & ": " & str_res
          ' Returning here skips the database write and leaves lbl_mensaje set, so the grid is not
          ' refreshed.
          Exit Sub
      End If
   
    If bus_familia.ValorSeleccionado <> -1 Then
      cat_catalogo_tempario.a_int_id_familia = bus_familia.ValorSeleccionado
    End If
    If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
      cat_catalogo_tempario.a_int_id_subTipoCatalogo = bus_subTipoCatalogo.ValorSeleccionado
    End If
    If bus_impuesto.ValorSeleccionado <> -1 Then
      cat_catalogo_tempario.a_int_id_impuesto = bus_impuesto.ValorSeleccionado
    End If
      cat_catalogo_tempario.a_str_descripcion = txt_descripcion.Texto

    If txt_precioVenta.Text <> "" Then
      cat_catalogo_tempario.a_dbl_precioVenta = CDbl(txt_precioVenta.Text)
    Else
         cat_catalogo_tempario.a_dbl_precioVenta = 0
    End If
    If txt_tiempoConsecucion.Text <> "" Then
       cat_catalogo_tempario.a_int_tiempoConsecucion = CInt(txt_tiempoConsecucion.Text)
    Else
       cat_catalogo_tempario.a_int_tiempoConsecucion = 0
    End If
    If rbl_bloquearCostear.SelectedValue <> Nothing Then
         cat_catalogo_tempario.a_bol_bloquearCostear = rbl_bloquearCostear.SelectedValue
    End If
    If rbl_esNacional.SelectedValue <> Nothing Then
         cat_catalogo_tempario.a_bol_esNacional = rbl_esNacional.SelectedValue
    End If
      'deteccion del nuevo estado del registro, si es 0 este se crea, de lo contrario se actualiza
      If (a_int_idRegistroSeleccionado = 0) Then
      ' On insert the data object receives its new id in a_int_id, which the duplicate step and
      ' the check at the end rely on.
      str_resultadoTransaccion = cat_catalogo_tempario.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
         'FA1: se verifica que el estado del formulario actual sea duplicar
         If str_resultadoTransaccion = "" AndAlso (a_enu_estadoFormulario = enu_estadoFormulario.duplicar) Then
            ' a_int_idRegistroDuplicar is the source record of a duplicate; its related rows are
            ' copied to the record that was just created.
            int_catalogoDuplicar = a_int_idRegistroDuplicar
            'FA1.1: se duplica el catalogo en las tablas intermedias
            Aplicacion.f_str_duplicarRegistroEnIntermedias("cat_catalogo.tempario", a_int_idRegistroDuplicar, cat_catalogo_tempario.a_int_id, web.f_int_usuarioActual, web.f_str_empresaActual("cat_catalogo.tempario"), web.f_str_licencia(True))
            'T1.2: se toman los tempariso del catalogo a duplicar
            dtt_tempariosDuplicar = samm_datos.cat_detalleTempario.f_dttcat_detalleTemparios("[id_catalogo.tempario]= " & int_catalogoDuplicar, "", "id", web.f_str_empresaActual("cat_catalogo.tempario"))
            'se recorren los tempario del listado
            For Each dtr_tempario As DataRow In dtt_tempariosDuplicar.Rows
               'se duplica el detalle
               Dim cat_detalleTempario_insertar As New samm_datos.cat_detalleTempario(CInt(dtr_tempario("id")), web.f_int_usuarioActual)
               'se establece el nuevo id
               cat_detalleTempario_insertar.a_int_id = Nothing
               ' Clearing the id makes each loaded detail row insert as a new row, and reassigning
               ' the parent ties it to the new record.
               cat_detalleTempario_insertar.a_int_id_catalogo_tempario = cat_catalogo_tempario.a_int_id
               str_resultadoTransaccion = cat_detalleTempario_insertar.f_strInsertar(web.f_str_licencia(True), web.f_str_empresaActual, Nothing)
            Next
         End If
      Else
         ' Existing records are updated in place; nothing is duplicated on this path, even in the
         ' duplicar state.
         str_resultadoTransaccion = cat_catalogo_tempario.f_strActualizar(Nothing)
      End If

      If str_resultadoTransaccion <> "" Then
         ' The error text from the data layer is added after the generic errorGuardar message, and
         ' the exception reaches whoever called imbGuardar_Click.
         Throw New Exception(Resources.res_mensajes.errorGuardar & str_resultadoTransaccion)
      End If

    ' After an insert the id goes from 0 to the new key, so the form is re-rendered as an existing
    ' record: modoAjuste is re-read from the stored row and bloquearCostear is no longer reset to
    ' "0".
    If a_int_idRegistroSeleccionado <> cat_catalogo_tempario.a_int_id Then
      a_int_idRegistroSeleccionado = cat_catalogo_tempario.a_int_id
      s_cambiarEstadoControles()
    End If
   End Sub

   'H18: se toman los filtros
   Public Overrides Function f_str_obtenerFiltro() As String
      ' "1=1" lets every condition be appended as " and ...", and an empty form returns just
      ' "1=1".
      Dim str_filtro As String = "1=1"

    If txt_catalogo_tempario.Text <> "" Then
      ' Free text becomes a LIKE '%...%' with single quotes doubled, so O'Neil is sent as
      ' '%O''Neil%'.
      str_filtro += " and [catalogo.tempario] like '%" + txt_catalogo_tempario.Text.Replace("'", "''") + "%'"
    End If
    If bus_tipoServicio.ValorSeleccionado <> -1 Then
      str_filtro += " and [id_tipoServicio] =" & bus_tipoServicio.ValorSeleccionado
    End If
    If txt_duracionEstimada.Text <> "" Then
      ' The main box is the lower bound and the _bus box the upper bound: "2,5" and "8" give " and
      ' [duracionEstimada] >= 2.5 and [duracionEstimada] <= 8".
      str_filtro += " and [duracionEstimada] >= " + f_str_numeroFiltro(txt_duracionEstimada.Text)
    End If
    If txt_duracionEstimada_bus.Text <> "" Then
      str_filtro += " and [duracionEstimada] <= " + f_str_numeroFiltro(txt_duracionEstimada_bus.Text)
    End If
    If rbl_enTaller.SelectedValue <> "" Then
      ' Radio values are "1" or "0" and are appended as they are; "" means no choice, so no
      ' condition.
      str_filtro += " and [enTaller] = " + rbl_enTaller.SelectedValue
    End If
    If rbl_esCiclico.SelectedValue <> "" Then
      str_filtro += " and [esCiclico] = " + rbl_esCiclico.SelectedValue
    End If
    If rbl_detieneEquipos.SelectedValue <> "" Then
       str_filtro += " and [detieneEquipos] = " + rbl_detieneEquipos.SelectedValue
    End If
    If rbl_proyectar.SelectedValue <> "" Then
       str_filtro += " and [proyectar] = " + rbl_proyectar.SelectedValue
    End If
    If rbl_incluirMenores.SelectedValue <> "" Then
      str_filtro += " and [incluirMenores] = " + rbl_incluirMenores.SelectedValue
    End If
    If txt_horasDetencion.Text <> "" Then
      str_filtro += " and [horasDetencion] >= " + f_str_numeroFiltro(txt_horasDetencion.Text)
    End If
    If txt_horasDetencion_bus.Text <> "" Then
      str_filtro += " and [horasDetencion] <= " + f_str_numeroFiltro(txt_horasDetencion_bus.Text)
    End If
    If txt_periodoHoras.Text <> "" Then
      str_filtro += " and [periodoHoras] >= " + f_str_numeroFiltro(txt_periodoHoras.Text)
    End If
    If txt_periodoHoras_bus.Text <> "" Then
      str_filtro += " and [periodoHoras] <= " + f_str_numeroFiltro(txt_periodoHoras_bus.Text)
    End If
    If rbl_facturaTodo.SelectedValue <> "" Then
      str_filtro += " and [facturaTodo] = " + rbl_facturaTodo.SelectedValue
    End If
    If txt_periodoDias.Text <> "" Then
      str_filtro += " and [periodoDias] >= " + f_str_numeroFiltro(txt_periodoDias.Text)
    End If
    If txt_periodoDias_bus.Text <> "" Then
      str_filtro += " and [periodoDias] <= " + f_str_numeroFiltro(txt_periodoDias_bus.Text)
    End If

    If txt_catalogo_codigo.Text <> "" Then
      ' Catalogue fields use the cat_catalogo_tempario_ prefixed column names, while tempario
      ' fields use plain names such as [periodoDias].
      str_filtro += " and [cat_catalogo_tempario_catalogo_codigo] like '%" + txt_catalogo_codigo.Text.Replace("'", "''") + "%'"
    End If
    If bus_familia.ValorSeleccionado <> -1 Then
      str_filtro += " and [cat_catalogo_tempario_id_familia] =" & bus_familia.ValorSeleccionado
    End If
    If bus_subTipoCatalogo.ValorSeleccionado <> -1 Then
      str_filtro += " and [cat_catalogo_tempario_id_subTipoCatalogo] =" & bus_subTipoCatalogo.ValorSeleccionado
    End If
    If txt_codigoInventario.Text <> "" Then
      str_filtro += " and [cat_catalogo_tempario_codigoInventario] like '%" + txt_codigoInventario.Text.Replace("'", "''") + "%'"
    End If
    If txt_precioVenta.Text <> "" Then
      str_filtro += " and [cat_catalogo_tempario_precioVenta] >= " + f_str_numeroFiltro(txt_precioVenta.Text)
    End If
    If txt_precioVenta_bus.Text <> "" Then
      str_filtro += " and [cat_catalogo_tempario_precioVenta] <= " + f_str_numeroFiltro(txt_precioVenta_bus.Text)
    End If
    If txt_tiempoConsecucion.Text <> "" Then
       str_filtro += " and [cat_catalogo_tempario_tiempoConsecucion] >= " + f_str_numeroFiltro(txt_tiempoConsecucion.Text)
    End If
    If txt_tiempoConsecucion_bus.Text <> "" Then
       str_filtro += " and [cat_catalogo_tempario_tiempoConsecucion] <= " + f_str_numeroFiltro(txt_tiempoConsecucion_bus.Text)
    End If
    If rbl_esNacional.SelectedValue <> "" Then
      str_filtro += " and [cat_catalogo_tempario_esNacional] = " + rbl_esNacional.SelectedValue
    End If
    If bus_impuesto.ValorSeleccionado <> -1 Then
      str_filtro += " and [cat_catalogo_tempario_id_impuesto] =" & bus_impuesto.ValorSeleccionado
    End If
    If txt_descripcion.Texto <> "" Then
      str_filtro += " and [cat_catalogo_tempario_descripcion] like '%" + txt_descripcion.Texto.Replace("'", "''") + "%'"
    End If
    If rbl_bloquearCostear.SelectedValue <> "" Then
      str_filtro += " and [cat_catalogo_tempario_bloquearCostear] = " + rbl_bloquearCostear.SelectedValue
    End If
      If drp_modoAjuste.SelectedValue <> "" Then
         ' The "seleccione" item has value "", so modoAjuste is filtered only after the user picks
         ' 0, 1 or 2.
         str_filtro += " and [modoAjuste] = " & drp_modoAjuste.SelectedValue
      End If
      Return str_filtro
   End Function

   'se normaliza un valor numerico del filtro para que no se inserte texto arbitrario
   Private Function f_str_numeroFiltro(ByVal p_str_valor As String) As String
      ' Normalises any typed number to invariant form with a dot, so the filter text does not
      ' depend on the server culture.
      Dim dbl_valor As Double
      ' Commas become dots before parsing: "3,75" returns "3.75", while "1.234,5" becomes
      ' "1.234.5", which fails to parse, and "abc" fails as well.
      If Double.TryParse(p_str_valor.Replace(",", "."), NumberStyles.Float, CultureInfo.InvariantCulture, dbl_valor) Then
         Return dbl_valor.ToString(CultureInfo.InvariantCulture)
      End If
      ' Any text that fails to parse turns into "0", so the condition still applies, as a bound of
      ' 0.
      Return "0"
   End Function

   ''' <summary>
   ''' Shows the help bubble when a field is clicked or focused and hides it on blur or typing;
   ''' buscadores and txt_descripcion receive the text through their own properties instead.
   ''' </summary>
   Private Sub establecerToolTipAyuda()
      txt_catalogo_tempario.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_catalogo_tempario & "')"
      txt_catalogo_tempario.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_catalogo_tempario & "')"
      txt_catalogo_tempario.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
      txt_catalogo_tempario.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

      bus_tipoServicio.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_tempario_id_tiposervicio

      txt_duracionEstimada.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_duracionestimada & "')"
      txt_duracionEstimada.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_duracionestimada & "')"
      txt_duracionEstimada.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
      ' Setting onkeypress here replaces the handler from s_inicializarControles, so pulsaNumero
      ' is added again whenever ValidChars is ",".
      txt_duracionEstimada.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_duracionEstimada.ValidChars = ",", " return pulsaNumero(event,this.id);", "")
      
      rbl_enTaller.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_entaller & "')"
      rbl_enTaller.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_entaller & "')"
      ' While the pointer is over a radio list, document.onmousedown is cleared so a press inside
      ' the list does not run ocultar_bocadillo; leaving the list restores it.
      rbl_enTaller.Attributes.Item("onmouseover") = "document.onmousedown = null;"
      rbl_enTaller.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

      rbl_esCiclico.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_esciclico & "')"
      rbl_esCiclico.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_esciclico & "')"
      rbl_esCiclico.Attributes.Item("onmouseover") = "document.onmousedown = null;"
      rbl_esCiclico.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

      rbl_detieneEquipos.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_detieneequipos & "')"
      rbl_detieneEquipos.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_detieneequipos & "')"
      rbl_detieneEquipos.Attributes.Item("onmouseover") = "document.onmousedown = null;"
      rbl_detieneEquipos.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

      ' This replaces the Proyectar script that s_esconderSegunProyectar put in onclick, so while
      ' help is on, clicking Proyectar no longer toggles the period fields in the browser.
      rbl_proyectar.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_proyectar & "')"
      rbl_proyectar.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_proyectar & "')"
      rbl_proyectar.Attributes.Item("onmouseover") = "document.onmousedown = null;"
      rbl_proyectar.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

      rbl_incluirMenores.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_incluirmenores & "')"
      rbl_incluirMenores.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_incluirmenores & "')"
      rbl_incluirMenores.Attributes.Item("onmouseover") = "document.onmousedown = null;"
      rbl_incluirMenores.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"


      txt_horasDetencion.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_horasdetencion & "')"
      txt_horasDetencion.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_horasdetencion & "')"
      txt_horasDetencion.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
      txt_horasDetencion.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_horasDetencion.ValidChars = ",", " return pulsaNumero(event,this.id);", "")

      txt_periodoHoras.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_periodohoras & "')"
      txt_periodoHoras.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_periodohoras & "')"
      txt_periodoHoras.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
      txt_periodoHoras.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

      rbl_facturaTodo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_facturatodo & "')"
      rbl_facturaTodo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_facturatodo & "')"
      rbl_facturaTodo.Attributes.Item("onmouseover") = "document.onmousedown = null;"
      rbl_facturaTodo.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
      
      txt_periodoDias.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_periododias & "')"
      txt_periodoDias.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_periododias & "')"
      txt_periodoDias.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
      txt_periodoDias.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

      txt_catalogo_codigo.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
      txt_catalogo_codigo.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_catalogo_codigo & "')"
      txt_catalogo_codigo.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
      txt_catalogo_codigo.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

      bus_familia.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_familia
      bus_subTipoCatalogo.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_subtipocatalogo
     
      txt_codigoInventario.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')"
      txt_codigoInventario.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_codigoinventario & "')"
      txt_codigoInventario.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
      txt_codigoInventario.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

      txt_precioVenta.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')"
      txt_precioVenta.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_precioventa & "')"
      txt_precioVenta.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
      txt_precioVenta.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');" & If(ftb_precioVenta.ValidChars = ",", " return pulsaNumero(event,this.id);", "")
      
      txt_tiempoConsecucion.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
      txt_tiempoConsecucion.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tiempoconsecucion & "')"
      txt_tiempoConsecucion.Attributes.Item("onblur") = "javascript: ocultar('tbl_bocadillo');"
      txt_tiempoConsecucion.Attributes.Item("onkeypress") = "javascript: ocultar('tbl_bocadillo');"

      rbl_esNacional.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
      rbl_esNacional.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_esnacional & "')"
      rbl_esNacional.Attributes.Item("onmouseover") = "document.onmousedown = null;"
      rbl_esNacional.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
      
      bus_impuesto.textoBocadillo = Resources.res_campoAyuda.cat_catalogo_id_impuesto

      txt_descripcion.TextoBocadillo = web.f_str_textoDesdeArchivoRecurso("res_campoAyuda", "cat_catalogo_descripcion")

      rbl_bloquearCostear.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_bloquearcostear & "')"
      rbl_bloquearCostear.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_bloquearcostear & "')"
      rbl_bloquearCostear.Attributes.Item("onmouseover") = "document.onmousedown = null;"
      rbl_bloquearCostear.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"

      drp_modoAjuste.Attributes.Item("onclick") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_modoajuste & "')"
      drp_modoAjuste.Attributes.Item("onfocus") = "javascript:s_mostrarBocadillo(event,'" & Resources.res_campoAyuda.cat_catalogo_tempario_modoajuste & "')"
      drp_modoAjuste.Attributes.Item("onmouseover") = "document.onmousedown = null;"
      drp_modoAjuste.Attributes.Item("onmouseout") = "document.onmousedown=ocultar_bocadillo;"
   End Sub

   ''' <summary>
   ''' Clears only the onclick and onfocus handlers and the buscador help texts; onblur, onkeypress
   ''' and the mouseover handlers stay, so pulsaNumero remains on the decimal boxes.
   ''' </summary>
   Private Sub quitarToolTipAyuda()
      txt_catalogo_tempario.Attributes.Item("onclick") = ""
      txt_catalogo_tempario.Attributes.Item("onfocus") = ""
      bus_tipoServicio.textoBocadillo = ""
      txt_duracionEstimada.Attributes.Item("onclick") = ""
      txt_duracionEstimada.Attributes.Item("onfocus") = ""
      rbl_enTaller.Attributes.Item("onclick") = ""
      rbl_enTaller.Attributes.Item("onfocus") = ""
      rbl_esCiclico.Attributes.Item("onclick") = ""
      rbl_esCiclico.Attributes.Item("onfocus") = ""
      rbl_detieneEquipos.Attributes.Item("onclick") = ""
      rbl_detieneEquipos.Attributes.Item("onfocus") = ""
      ' Emptying onclick here also removes the Proyectar script until s_cambiarEstadoControles
      ' rebuilds it.
      rbl_proyectar.Attributes.Item("onclick") = ""
      rbl_proyectar.Attributes.Item("onfocus") = ""
      rbl_incluirMenores.Attributes.Item("onclick") = ""
      rbl_incluirMenores.Attributes.Item("onfocus") = ""
      txt_horasDetencion.Attributes.Item("onclick") = ""
      txt_horasDetencion.Attributes.Item("onfocus") = ""
      txt_periodoHoras.Attributes.Item("onclick") = ""
      txt_periodoHoras.Attributes.Item("onfocus") = ""
      rbl_facturaTodo.Attributes.Item("onclick") = ""
      rbl_facturaTodo.Attributes.Item("onfocus") = ""
      txt_periodoDias.Attributes.Item("onclick") = ""
      txt_periodoDias.Attributes.Item("onfocus") = ""
      txt_catalogo_codigo.Attributes.Item("onclick") = ""
      txt_catalogo_codigo.Attributes.Item("onfocus") = ""

      bus_familia.textoBocadillo = ""
      bus_subTipoCatalogo.textoBocadillo = ""
      
      drp_modoAjuste.Attributes.Item("onclick") = ""
      drp_modoAjuste.Attributes.Item("onfocus") = ""

      txt_codigoInventario.Attributes.Item("onclick") = ""
      txt_codigoInventario.Attributes.Item("onfocus") = ""
      txt_precioVenta.Attributes.Item("onclick") = ""
      txt_precioVenta.Attributes.Item("onfocus") = ""
      txt_tiempoConsecucion.Attributes.Item("onclick") = ""
      txt_tiempoConsecucion.Attributes.Item("onfocus") = ""
      rbl_esNacional.Attributes.Item("onclick") = ""
      rbl_esNacional.Attributes.Item("onfocus") = ""
      bus_impuesto.textoBocadillo = ""
      txt_descripcion.TextoBocadillo = ""
      rbl_bloquearCostear.Attributes.Item("onclick") = ""
      rbl_bloquearCostear.Attributes.Item("onfocus") = ""
   End Sub

   ''' <summary>
   ''' Used in buscar to turn each range field into "desde ... a ..." by showing its captions and
   ''' its upper-bound _bus box.
   ''' </summary>
   Private Sub s_mostrarControlesBusqueda()
      lbl_duracionEstimada_busDesde.Text = Resources.res_controles.desde
      lbl_duracionEstimada_busA.Text = Resources.res_controles.a

      lbl_duracionEstimada_busDesde.Visible = True
      lbl_duracionEstimada_busA.Visible = True
      txt_duracionEstimada_bus.Visible = True

      lbl_horasDetencion_busDesde.Text = Resources.res_controles.desde
      lbl_horasDetencion_busA.Text = Resources.res_controles.a

      lbl_horasDetencion_busDesde.Visible = True
      lbl_horasDetencion_busA.Visible = True
      txt_horasDetencion_bus.Visible = True

      lbl_periodoHoras_busDesde.Text = Resources.res_controles.desde
      lbl_periodoHoras_busA.Text = Resources.res_controles.a

      lbl_periodoHoras_busDesde.Visible = True
      lbl_periodoHoras_busA.Visible = True
      txt_periodoHoras_bus.Visible = True

      lbl_periodoDias_busDesde.Text = Resources.res_controles.desde
      lbl_periodoDias_busA.Text = Resources.res_controles.a

      lbl_periodoDias_busDesde.Visible = True
      lbl_periodoDias_busA.Visible = True
      txt_periodoDias_bus.Visible = True

      lbl_precioVenta_busDesde.Text = Resources.res_controles.desde
      lbl_precioVenta_busA.Text = Resources.res_controles.a

      lbl_precioVenta_busDesde.Visible = True
      lbl_precioVenta_busA.Visible = True
      txt_precioVenta_bus.Visible = True

      lbl_tiempoConsecucion_busDesde.Text = Resources.res_controles.desde
      lbl_tiempoConsecucion_busA.Text = Resources.res_controles.a

      lbl_tiempoConsecucion_busDesde.Visible = True
      lbl_tiempoConsecucion_busA.Visible = True
      txt_tiempoConsecucion_bus.Visible = True

   End Sub

   ''' <summary>
   ''' Hides the same six range captions and upper-bound boxes that s_mostrarControlesBusqueda
   ''' shows; called in consultar, modificar and duplicar.
   ''' </summary>
   Private Sub s_ocultarControlesBusqueda()
      lbl_duracionEstimada_busDesde.Visible = False
      lbl_duracionEstimada_busA.Visible = False
      txt_duracionEstimada_bus.Visible = False

      lbl_horasDetencion_busDesde.Visible = False
      lbl_horasDetencion_busA.Visible = False
      txt_horasDetencion_bus.Visible = False

      lbl_periodoHoras_busDesde.Visible = False
      lbl_periodoHoras_busA.Visible = False
      txt_periodoHoras_bus.Visible = False

      lbl_periodoDias_busDesde.Visible = False
      lbl_periodoDias_busA.Visible = False
      txt_periodoDias_bus.Visible = False

      lbl_precioVenta_busDesde.Visible = False
      lbl_precioVenta_busA.Visible = False
      txt_precioVenta_bus.Visible = False

      lbl_tiempoConsecucion_busDesde.Visible = False
      lbl_tiempoConsecucion_busA.Visible = False
      txt_tiempoConsecucion_bus.Visible = False

   End Sub

   'S2
   Public Sub s_controlesCreacionTempario(ByVal p_bol_mostrar As Boolean)
      ' True in consultar and buscar, False only when editing a record whose id is still 0.
      lbl_tiempoConsecucion.Visible = p_bol_mostrar
      txt_tiempoConsecucion.Visible = p_bol_mostrar
      lbl_esNacional.Visible = p_bol_mostrar
      rbl_esNacional.Visible = p_bol_mostrar
   End Sub

  Private Sub s_controlesEdicion()

      ' Requiring tipoServicio in the "form" group makes the save button's validation reject a
      ' record without a service type.
      bus_tipoServicio.a_str_grupoValidacion = "form"
      bus_tipoServicio.a_bln_obligatorio = True

      ' Binds the buscador after it has been marked required, so it is bound with the edit
      ' settings.
      bus_tipoServicio.s_enlazar()

  End Sub

  Private Sub s_quitarPropiedadesEdicion()
      ' Consultar and buscar turn the requirement off so an empty service type does not block
      ' searching.
      bus_tipoServicio.a_bln_obligatorio = False
  End Sub

#End Region
End Class
End Namespace
