Option Strict On
Option Explicit On


Namespace samm_controles
Partial Public Class controles_barraHerramientas

    '''<summary>
    '''tblBotones control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tblBotones As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''doc_estado control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents doc_estado As Global.website.samm_componentes.controles_doc_doc_estados
End Class
End Namespace
