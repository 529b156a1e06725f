Option Strict On
Option Explicit On

Namespace samm_web
Partial Public Class mas_grillaFormularioHorizontal

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''bocadillo1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bocadillo1 As controles_general_bocadillo

    '''<summary>
    '''scm_general control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents scm_general As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''error1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents error1 As Global.website.samm_controles.controles_general_error

    '''<summary>
    '''hdd_popup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_popup As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''img_menuAnterior control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents img_menuAnterior As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''Cabecera1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Cabecera1 As Global.website.samm_controles.controles_general_cabecera

    '''<summary>
    '''td_fondoizq control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents td_fondoizq As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''td_fondocen control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents td_fondocen As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''cph_tituloPagina control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cph_tituloPagina As Global.System.Web.UI.WebControls.ContentPlaceHolder

    '''<summary>
    '''td_fondoder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents td_fondoder As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''menuFinal1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents menuFinal1 As Global.website.samm_controles.controles_general_menuFinal

    '''<summary>
    '''td_franjaancha control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents td_franjaancha As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''UpdateProgress1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents UpdateProgress1 As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''td_franjaModulo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents td_franjaModulo As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''upp_barra control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents upp_barra As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''cph_barraHerramientas control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cph_barraHerramientas As Global.System.Web.UI.WebControls.ContentPlaceHolder

    '''<summary>
    '''Td1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Td1 As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''cph_grilla control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cph_grilla As Global.System.Web.UI.WebControls.ContentPlaceHolder

    '''<summary>
    '''upp_botones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents upp_botones As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''cph_botones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cph_botones As Global.System.Web.UI.WebControls.ContentPlaceHolder

    '''<summary>
    '''upp_detalle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents upp_detalle As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''cph_informacionMovil control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cph_informacionMovil As Global.System.Web.UI.WebControls.ContentPlaceHolder

    '''<summary>
    '''cph_informacion control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cph_informacion As Global.System.Web.UI.WebControls.ContentPlaceHolder

    '''<summary>
    '''cph_general control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cph_general As Global.System.Web.UI.WebControls.ContentPlaceHolder

    '''<summary>
    '''hdd_cargaCompleta control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdd_cargaCompleta As Global.System.Web.UI.WebControls.HiddenField
End Class
End Namespace
