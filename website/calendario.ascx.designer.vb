Partial Public Class controles_general_calendario

    '''<summary>
    '''drpMes control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drpMes As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''drpAño control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents drpAño As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cld_1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cld_1 As Global.System.Web.UI.WebControls.Calendar

    '''<summary>
    '''cld_2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cld_2 As Global.System.Web.UI.WebControls.Calendar

    '''<summary>
    '''cld_3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cld_3 As Global.System.Web.UI.WebControls.Calendar

    '''<summary>
    '''cld_4 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cld_4 As Global.System.Web.UI.WebControls.Calendar
End Class
