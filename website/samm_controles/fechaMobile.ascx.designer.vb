Namespace samm_controles
    Partial Public Class controles_general_fechaMobile

        '''<summary>
        '''dv_fecha control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents dv_fecha As Global.System.Web.UI.HtmlControls.HtmlGenericControl

        '''<summary>
        '''txt_fecha control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents txt_fecha As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''txt_hora control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents txt_hora As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''rgv_fecha control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents rgv_fecha As Global.System.Web.UI.WebControls.RangeValidator

        '''<summary>
        '''rfv_hora control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents rfv_hora As Global.System.Web.UI.WebControls.RequiredFieldValidator

        '''<summary>
        '''mev_hora control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents mev_hora As Global.AjaxControlToolkit.MaskedEditValidator

        '''<summary>
        '''mee_hora control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents mee_hora As Global.AjaxControlToolkit.MaskedEditExtender

        '''<summary>
        '''cal_fecha control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents cal_fecha As Global.AjaxControlToolkit.CalendarExtender

        '''<summary>
        '''rfv_fecha control.
        '''</summary>
        '''<remarks>
        '''Auto-generated field.
        '''To modify move field declaration from designer file to code-behind file.
        '''</remarks>
        Protected WithEvents rfv_fecha As Global.System.Web.UI.WebControls.RequiredFieldValidator
    End Class
End Namespace
