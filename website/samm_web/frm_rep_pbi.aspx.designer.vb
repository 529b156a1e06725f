Option Strict On
Option Explicit On

Namespace samm_web
Partial Public Class frm_rep_pbi
    
    '''<summary>
    '''Control lbl_tituloPagina.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''Control pnl_embed.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pnl_embed As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control hdn_embedUrl.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hdn_embedUrl As Global.System.Web.UI.WebControls.HiddenField
    
    '''<summary>
    '''Control hdn_embedToken.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hdn_embedToken As Global.System.Web.UI.WebControls.HiddenField
    
    '''<summary>
    '''Control hdn_reportId.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hdn_reportId As Global.System.Web.UI.WebControls.HiddenField
    
    '''<summary>
    '''Control ifr_general.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ifr_general As Global.System.Web.UI.HtmlControls.HtmlIframe
    
    '''<summary>
    '''Control pnl_sinUrl.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents pnl_sinUrl As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control h_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents h_mensaje As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''Control p_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents p_mensaje As Global.System.Web.UI.HtmlControls.HtmlGenericControl
End Class
End Namespace
