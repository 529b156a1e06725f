Option Strict On
Option Explicit On

Namespace samm_componentes

    Partial Public Class controles_seg_doc_documento_salida
        Inherits Global.website.samm_web.formularioASCX

        ''' <summary>
        ''' Keep this explicit parameterless constructor. ASP.NET builds the class generated from
        ''' the markup on top of this one and creates it without arguments, and the markup parser
        ''' also needs a parameterless constructor when the control is declared in a page. In Visual
        ''' Basic, the implicit parameterless constructor disappears as soon as any other
        ''' constructor is declared. If a constructor with parameters is added later, removing this
        ''' one would stop the control from being created.
        ''' </summary>
        Public Sub New()
        End Sub

#Region "Filtros"
        ''' <summary>
        ''' Starts as an empty string rather than Nothing, so code that reads it before anything
        ''' assigns it gets a string. String operations on it, such as concatenation or Length, do
        ''' not throw a NullReferenceException. Field initializers run on every new instance, and
        ''' ASP.NET creates a new instance of the control on each request. Any value assigned here
        ''' is therefore lost on postback unless it is saved somewhere that survives the request,
        ''' such as view state, and set again before it is read.
        ''' </summary>
        Protected a_str_argumento As String = ""
#End Region

        '''<summary>
        '''Control pan_formulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel

        '''<summary>
        '''Control ToggleButtonExtender1.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender

        '''<summary>
        '''Control lbl_estadoFormulario.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control chb_ayudaCampo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox

        '''<summary>
        '''Control txt_prefijo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_prefijo As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control lbl_separador.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_separador As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_documento_numero_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_documento_numero_busDesde As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_documento_numero_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_documento_numero_busA As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_documento_numero.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_documento_numero As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control ftb_documento_numero.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ftb_documento_numero As Global.AjaxControlToolkit.FilteredTextBoxExtender

        '''<summary>
        '''Control txt_documento_numero_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_documento_numero_bus As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control ftb_documento_numero_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents ftb_documento_numero_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender

        '''<summary>
        '''Control lbl_id_subtipoDocumento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_subtipoDocumento As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_subtipoDocumento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_subtipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_fecha_fh.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fecha_fh As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fecha_fh_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fecha_fh_busDesde As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fecha_fh_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fecha_fh_busA As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control fec_fecha_fhCopia.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fecha_fhCopia As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control fec_fecha_fh.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fecha_fh As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control fec_fecha_fh_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fecha_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control lbl_fechaSugerida_fh.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fechaSugerida_fh As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fechaSugerida_fh_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fechaSugerida_fh_busDesde As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fechaSugerida_fh_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fechaSugerida_fh_busA As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control fec_fechaSugerida_fh.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fechaSugerida_fh As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control fec_fechaSugerida_fh_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fechaSugerida_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control lbl_fechaCierre_ff.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fechaCierre_ff As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fechaCierre_ff_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fechaCierre_ff_busDesde As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fechaCierre_ff_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fechaCierre_ff_busA As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control fec_fechaCierre_ff.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fechaCierre_ff As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control fec_fechaCierre_ff_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fechaCierre_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control lbl_id_prioridadDocumento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_prioridadDocumento As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_prioridadDocumento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_prioridadDocumento As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_fechaLimite_fh.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fechaLimite_fh As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fechaLimite_fh_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fechaLimite_fh_busDesde As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fechaLimite_fh_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fechaLimite_fh_busA As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control fec_fechaLimite_fh.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fechaLimite_fh As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control fec_fechaLimite_fh_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fechaLimite_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control lbl_id_tercero_cliente.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_tercero_cliente As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_tercero_cliente.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_tercero_cliente As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_id_sucursal.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_sucursal As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_sucursal.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control Label1.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control busContactos.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents busContactos As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

        '''<summary>
        '''Control lbl_id_documento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_documento As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_documento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_documento As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_documento_salida.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_documento_salida As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_documento_salida.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_documento_salida As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control rfv_documento_salida.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_documento_salida As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''Control lbl_telefonoEntrega.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_telefonoEntrega As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_telefonoEntrega.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_telefonoEntrega As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control rfv_telefonoEntrega.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_telefonoEntrega As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''Control lbl_direccionEntrega.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_direccionEntrega As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_direccionEntrega.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_direccionEntrega As Global.website.samm_controles.controles_general_textoAvanzado

        '''<summary>
        '''Control lbl_asunto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_asunto As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_asunto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_asunto As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control rfv_asunto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_asunto As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''Control lbl_observaciones.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_observaciones As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_observaciones.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_observaciones As Global.website.samm_controles.controles_general_textoAvanzado

        '''<summary>
        '''Control lbl_solicitante.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_solicitante As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_solicitante.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_solicitante As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control rfv_solicitante.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_solicitante As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''Control lbl_id_usuario_recibe.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_usuario_recibe As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_usuario_recibe.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_usuario_recibe As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_id_tercero_proveedor.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_tercero_proveedor As Global.System.Web.UI.WebControls.Label
    End Class
End Namespace
