Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_documentoComentario

    '''<summary>
    '''hdd_fecha control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_fecha As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''bti_actualizar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_actualizar As Global.controles.BotonImagen

    '''<summary>
    '''div_recordatorios control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_recordatorios As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''grd_comentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_comentario As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''bti_anterior control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_anterior As Global.controles.BotonImagen

    '''<summary>
    '''lbl_fechaComentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaComentario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''hyp_documento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hyp_documento As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''hyp_tercero control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hyp_tercero As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''hyp_sucursal control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hyp_sucursal As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''hyp_equipo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hyp_equipo As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''hdd_recor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_recor As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''bti_siguiente control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bti_siguiente As Global.controles.BotonImagen

    '''<summary>
    '''lbl_Creacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_Creacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_fechaCreacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechaCreacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''hpl_documento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hpl_documento As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''tr_tarea control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_tarea As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbl_tarea control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_tarea As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bus_tarea control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_tarea As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''lbl_comentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_comentario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_texto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_texto As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbl_contacto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_contacto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_contactos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_contactos As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''hyp_infoContacto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hyp_infoContacto As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''tr_comentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_comentario As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbl_texto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_texto As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txt_comentario control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_comentario As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''hyp_historico control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hyp_historico As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''lbl_aplazado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_aplazado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_vecesAplazado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_vecesAplazado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''rbl_recordar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rbl_recordar As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''rfv_mostrarBotones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_mostrarBotones As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''chb_relevante control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_relevante As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''tr_fecha control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_fecha As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbl_fecha_recordatorio control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fecha_recordatorio As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_fechaRecordar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_fechaRecordar As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''lbl_fechasugerida control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fechasugerida As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''fec_sugerida control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fec_sugerida As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''btnAceptar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAceptar As Global.controles.BotonImagen

    '''<summary>
    '''drp_datos control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_datos As Global.System.Web.UI.WebControls.DropDownList
End Class
End Namespace
