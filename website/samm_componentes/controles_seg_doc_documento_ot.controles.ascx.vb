' Declares the server-control fields of the part of a user-control class that inherits
' samm_web.formularioASCX, so the rest of the class can reach the form's panel, labels, inputs,
' validators, extenders and nested controls by name. ASP.NET assigns each field the control whose
' ID matches the field name when the control tree is built, so a field is Nothing before that and
' a field name must stay equal to its control's ID. Every field is WithEvents, which lets methods
' of this class attach to the controls' events through Handles clauses.
Imports website.samm_controles
Imports website.samm_web
Imports System.Web
Imports samm_logica
Imports capadatos

Namespace samm_componentes
Partial Public Class controles_seg_doc_documento_ot
    Inherits samm_web.formularioASCX

    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel
    ''' <summary>
    ''' An AjaxControlToolkit ToggleButtonExtender draws its target CheckBox as a pair of images,
    ''' one for checked and one for unchecked, while the box keeps its Checked value on postback.
    ''' </summary>
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_separador As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Fields ending in _busDesde and _busA come in pairs with a matching _bus input or date
    ''' control. The same pattern repeats for documento_numero, fecha_fh, fechaLimite_fh,
    ''' fechaSugerida_fh, fechaCompromiso_fh and duracionEstimada, so a change to one field group
    ''' usually applies to the others.
    ''' </summary>
    Protected WithEvents lbl_documento_numero_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_documento_numero_busA As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' A FilteredTextBoxExtender limits which characters can be typed into its target TextBox in
    ''' the browser. The server still receives whatever is posted, so this does not replace checks
    ''' in code.
    ''' </summary>
    Protected WithEvents ftb_documento_numero As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents txt_documento_numero_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents ftb_documento_numero_bus As Global.AjaxControlToolkit.FilteredTextBoxExtender
    Protected WithEvents lbl_id_subtipoDocumento As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' A server-side HtmlTableRow can be hidden with Visible = False, which leaves the whole row
    ''' out of the rendered table.
    ''' </summary>
    Protected WithEvents Tr1 As Global.System.Web.UI.HtmlControls.HtmlTableRow
    ''' <summary>
    ''' A RequiredFieldValidator fails when its target's value equals its InitialValue, which is
    ''' empty unless set. Page.IsValid is only meaningful after validation has run.
    ''' </summary>
    Protected WithEvents rfv_documento_codigo As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_fecha_fh As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fecha_fh_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fecha_fh_busA As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' fec_fecha_fhCopia and the other controles_general_fechaAvanzada fields are typed to the
    ''' project's own control, so their members come from that class and not from the framework.
    ''' </summary>
    Protected WithEvents fec_fecha_fhCopia As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents fec_fecha_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_id_tipoServicio As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_tercero_cliente As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_clienteBloqueado As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_sucursal As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_patch As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_id_equipo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents tr_taxonomia As Global.System.Web.UI.HtmlControls.HtmlTableRow
    Protected WithEvents lbl_taxonomia As Global.System.Web.UI.WebControls.Label
    Protected WithEvents eqSols As Global.website.samm_componentes.controles_equ_equ_documentosCurso
    Protected WithEvents lbl_id_prioridadDocumento As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaLimite_fh As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaLimite_fh_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaLimite_fh_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fechaLimite_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_fechaSugerida_fh_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaSugerida_fh_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fechaSugerida_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents lbl_fechaCompromiso_fh_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaCompromiso_fh_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents fec_fechaCompromiso_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents rfv_fax As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv_email As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_motivoServicio As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_duracionEstimada_busDesde As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_duracionEstimada_busA As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rfv_duracionEstimada As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents txt_duracionEstimada_bus As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents rfv_reclamacionFabrica As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_id_contrato As Global.System.Web.UI.WebControls.Label
    Protected WithEvents rfv_id_contrato As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents rfv_enTaller As Global.System.Web.UI.WebControls.RequiredFieldValidator
    Protected WithEvents lbl_estados As Global.System.Web.UI.WebControls.Label
    ''' <summary>
    ''' The ValidationSummary lists the ErrorMessage of each failed validator in its validation
    ''' group.
    ''' </summary>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    Protected WithEvents hyp_mensaje As Global.System.Web.UI.WebControls.HyperLink
    Protected WithEvents imbGuardar As Global.controles.BotonImagen
    ''' <summary>
    ''' A HiddenField posts its Value back with the form, so a value set here survives a postback
    ''' even where view state is not used.
    ''' </summary>
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

End Class
End Namespace
