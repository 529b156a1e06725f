Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_precioVentaItemDocumento

    '''<summary>
    '''Control img_textos.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents img_textos As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Control divPrecioVentaItemDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents divPrecioVentaItemDocumento As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control grvPrecioVentaItemDocumento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificaciones, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grvPrecioVentaItemDocumento As Global.System.Web.UI.WebControls.GridView
End Class
End Namespace
