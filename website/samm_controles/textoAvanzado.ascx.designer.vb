Namespace samm_controles
    Partial Public Class controles_general_textoAvanzado
        
        '''<summary>
        '''Control txt_texto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_texto As Global.System.Web.UI.WebControls.TextBox
        
        '''<summary>
        '''Control img_textos.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents img_textos As Global.System.Web.UI.WebControls.Image
        
        '''<summary>
        '''Control rfv_texto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rfv_texto As Global.System.Web.UI.WebControls.RequiredFieldValidator
        
        '''<summary>
        '''Control rev_texto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents rev_texto As Global.System.Web.UI.WebControls.RegularExpressionValidator
        
        '''<summary>
        '''Control cvf_maxLength.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents cvf_maxLength As Global.System.Web.UI.WebControls.CustomValidator
        
        '''<summary>
        '''Control divTextoDefecto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents divTextoDefecto As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        
        '''<summary>
        '''Control grvTextoDefecto.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents grvTextoDefecto As Global.System.Web.UI.WebControls.GridView
    End Class
End Namespace
