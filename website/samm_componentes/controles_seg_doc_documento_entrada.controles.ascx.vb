' Declares the server-control fields of a user control that inherits its behaviour from
' samm_web.formularioASCX and lays out an incoming-document form. Most data fields come as a label
' plus an input control. Many of them also have a second control with the suffix _bus and two
' labels with the suffixes busDesde and busA. Apart from one private string and an empty
' constructor, the class holds no logic, so all reading, filling and validating of these controls
' happens in code that reaches them through these fields.
Option Strict On
Option Explicit On

Imports samm_logica.samm_fabrica
Imports samm_logica.samm_entidades
Imports samc.aplicacion
Imports samc.dominio
Imports DC = capadatos.constantesComponentes

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_entrada
    Inherits samm_web.formularioASCX

    ''' <summary>
    ''' Dim at class level makes this field Private. ASP.NET creates a new control instance on every
    ''' request, so a value stored here lasts only for that request and is back to an empty string
    ''' after a postback.
    ''' </summary>
    Dim a_str_argumento As String = ""

    ''' <summary>
    ''' With Protected WithEvents, ASP.NET assigns each field the control whose ID matches the
    ''' field's name, and any Handles clauses on the field attach when that assignment happens. A
    ''' field whose name matches no control ID stays Nothing.
    ''' </summary>
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    ''' <summary>
    ''' ToggleButtonExtender is an AjaxControlToolkit extender that draws a CheckBox as a pair of
    ''' images. The checkbox it acts on is chosen by its TargetControlID, which is not set among
    ''' these fields.
    ''' </summary>
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents txt_prefijo As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents lbl_separador As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_documento_numero_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_documento_numero_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_documento_numero As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' FilteredTextBoxExtender restricts typed characters in the browser only, so text that reaches
    ''' the server through txt_documento_numero is not guaranteed to match the filter; the same
    ''' holds for ftb_documento_numero_bus.
    ''' </summary>
    Protected WithEvents ftb_documento_numero As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents txt_documento_numero_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_documento_numero_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_id_subtipoDocumento As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_subtipoDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_fecha_fh As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fecha_fh_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fecha_fh_busA As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' fec_fecha_fhCopia is a third date control of the same type next to fec_fecha_fh and
    ''' fec_fecha_fh_bus. None of the other date fields has a counterpart like it.
    ''' </summary>
    Protected WithEvents fec_fecha_fhCopia As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fecha_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fecha_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_fechaSugerida_fh As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaSugerida_fh_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaSugerida_fh_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fechaSugerida_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaSugerida_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_fechaCierre_ff As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaCierre_ff_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaCierre_ff_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fechaCierre_ff As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaCierre_ff_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_id_prioridadDocumento As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_prioridadDocumento As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_fechaLimite_fh As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaLimite_fh_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaLimite_fh_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fechaLimite_fh As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fechaLimite_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_id_tercero_cliente As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_tercero_cliente As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_sucursal As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' busContactos is the only multiple-selection search control here; every other bus_ field is a
    ''' controles_busquedaAvanzada.
    ''' </summary>
    Protected WithEvents busContactos As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple
    Protected WithEvents lbl_id_documento As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_documento As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_telefonoEntrega As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_telefonoEntrega As Global.System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' A RequiredFieldValidator fails when the trimmed value of its ControlToValidate equals its
    ''' InitialValue, which is empty by default, so whitespace-only input is rejected.
    ''' rfv_telefonoEntrega, rfv_documento_entrada, rfv_asunto and rfv_solicitante are the four
    ''' validators declared here.
    ''' </summary>
    Protected WithEvents rfv_telefonoEntrega As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_direccionEntrega As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' txt_direccionEntrega is typed as controles_general_textoAvanzado, not TextBox, unlike the
    ''' other txt_ fields.
    ''' </summary>
    Protected WithEvents txt_direccionEntrega As Global.website.samm_controles.controles_general_textoAvanzado
    Protected WithEvents lbl_documento_entrada As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_documento_entrada As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_documento_entrada As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_asunto As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_asunto As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_asunto As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_solicitante As Global.System.Web.UI.WebControls.Label
    Protected WithEvents txt_solicitante As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_solicitante As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_id_usuario_recibe As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_usuario_recibe As Global.website.samm_controles.controles_busquedaAvanzada
    Protected WithEvents lbl_id_tercero_proveedor As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bus_tercero_proveedor As Global.website.samm_controles.controles_busquedaAvanzada

    ''' <summary>
    ''' The empty constructor adds nothing beyond the implicit call to the parameterless
    ''' formularioASCX base constructor, which runs first.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
End Namespace
