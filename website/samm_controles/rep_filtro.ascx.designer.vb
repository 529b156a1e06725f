Namespace samm_controles
Partial Public Class controles_rep_filtro

    '''<summary>
    '''clp_filtro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents clp_filtro As Global.AjaxControlToolkit.CollapsiblePanelExtender

    '''<summary>
    '''imb_ext control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents imb_ext As Global.System.Web.UI.HtmlControls.HtmlImage

    '''<summary>
    '''lbl_indicador control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_indicador As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pnl_filtro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnl_filtro As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''tbl_filtro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbl_filtro As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''grd_filtro control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_filtro As Global.System.Web.UI.WebControls.DataList

    '''<summary>
    '''tr_filtros control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_filtros As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbl_opciones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_opciones As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cblOpciones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cblOpciones As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''lbl_ordenamiento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_ordenamiento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_ordenamiento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_ordenamiento As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lbl_agrupamiento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_agrupamiento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_agrupamiento control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_agrupamiento As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tr_topIndicador control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tr_topIndicador As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''lbl_topIndicador control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_topIndicador As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''drp_topIndicador control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drp_topIndicador As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''trOpcionesIndicador control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents trOpcionesIndicador As Global.System.Web.UI.HtmlControls.HtmlTableRow

    '''<summary>
    '''drpTipoGrafico control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drpTipoGrafico As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''chb_exportar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chb_exportar As Global.System.Web.UI.WebControls.CheckBox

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
End Class
End Namespace
