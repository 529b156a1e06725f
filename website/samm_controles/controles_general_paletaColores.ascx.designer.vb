Option Strict On
Option Explicit On


Namespace samm_controles
Partial Public Class controles_general_paletaColores

    '''<summary>
    '''Control txt_principal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_principal As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control referencia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents referencia As Global.System.Web.UI.HtmlControls.HtmlAnchor

    '''<summary>
    '''Control myshowcolor.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents myshowcolor As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control rfv_texto.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_texto As Global.System.Web.UI.WebControls.RequiredFieldValidator
End Class
End Namespace
