Namespace samm_componentes
Partial Public Class controles_doc_pop_cambiarEstado

    '''<summary>
    '''pnl_comentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_comentario As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lbl_estado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_estado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_estados control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_estados As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''hdd_correosDefecto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_correosDefecto As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''hdd_reportes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_reportes As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''drp_total control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_total As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''drp_colores control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_colores As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''drp_orden control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_orden As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''drp_descripcion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_descripcion As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''drp_inventario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_inventario As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''hdd_motivoSeleccionado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_motivoSeleccionado As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''pnl_color control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_color As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''rfv_estados control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_estados As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''lbl_descripcion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_descripcion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_avisoOrden control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_avisoOrden As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tr_motivo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_motivo As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbl_motivo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_motivo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_motivos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_motivos As Global.System.Web.UI.HtmlControls.HtmlSelect

    '''<summary>
    '''rfv_motivoObligatorio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_motivoObligatorio As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''tr_trm control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_trm As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbl_trm control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_trm As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_trm control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_trm As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''ftb_trm control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_trm As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''lbl_notas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_notas As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_notas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_notas As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rfv_notas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_notas As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''chk_comentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_comentario As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''span_adjuntar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents span_adjuntar As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''chk_adjuntar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_adjuntar As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''tr_cancelaPadre control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_cancelaPadre As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''chb_cancelaPadre control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_cancelaPadre As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''chb_recordar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_recordar As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''tr_visita control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_visita As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''chk_visita control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_visita As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''tr_alquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_alquiler As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''chk_alquiler control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_alquiler As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''tr_remisionALQ control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_remisionALQ As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbl_fechamovimiento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechamovimiento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_remision control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_remision As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_maxNotas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_maxNotas As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_correos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_correos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rbl_tipoTabla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_tipoTabla As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''div_envios control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_envios As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''div_correos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_correos As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''dtl_correos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dtl_correos As Global.System.Web.UI.WebControls.DataList

    '''<summary>
    '''txt_correosAlternativos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_correosAlternativos As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''rev_correosAlternativos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rev_correosAlternativos As Global.System.Web.UI.WebControls.RegularExpressionValidator

    '''<summary>
    '''img_impresion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img_impresion As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''chb_impresion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_impresion As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''cbl_impresion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbl_impresion As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''img_adjuntos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img_adjuntos As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''chb_adjuntos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_adjuntos As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''cbl_adjuntos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbl_adjuntos As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''img_adjuntosEquipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img_adjuntosEquipo As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''chb_adjuntosEquipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_adjuntosEquipo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''cbl_adjuntosEquipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbl_adjuntosEquipo As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''img_adjuntosModelo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img_adjuntosModelo As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''chb_adjuntosModelo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_adjuntosModelo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''cbl_adjuntosModelo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbl_adjuntosModelo As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''img_adjuntosFamilia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img_adjuntosFamilia As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''chb_adjuntosFamilia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_adjuntosFamilia As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''cbl_adjuntosFamilia control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbl_adjuntosFamilia As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''img_ItemsCotizacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img_ItemsCotizacion As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''chb_ItemsCotizacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_ItemsCotizacion As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''cbl_ItemsCotizacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbl_ItemsCotizacion As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''lbl_responderA control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_responderA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_respondera control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_respondera As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''bti_aceptar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    '''<summary>
    '''lbl_mensaje control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_error control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_error As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''vlsFormulario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''tbl_actualizarDocumentos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_actualizarDocumentos As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''lbl_listadoDocumentos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_listadoDocumentos As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_docPrincipal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_docPrincipal As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bti_actualizar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_actualizar As Global.controles.BotonImagen
End Class
End Namespace
