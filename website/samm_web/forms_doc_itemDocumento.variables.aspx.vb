' Declares the server controls and per-request fields that the rest of the partial page class
' forms_doc_itemDocumento uses; the class derives from FormularioDocumento and otherwise holds an
' items table, a view over it, catalog identifiers and boolean capability flags.
Imports capaDatos
Imports samm_logica
Imports System.Data
Imports website.samm_controles
Imports website.basicas
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Web.UI.WebControls
Imports reportes
Imports controles

Namespace samm_web
Partial Public Class forms_doc_itemDocumento
    Inherits FormularioDocumento

    ''' <summary>
    ''' Each control is declared WithEvents, so handlers elsewhere in the partial class can attach
    ''' with a Handles clause. ASP.NET fills these fields only when their names match the control
    ''' IDs in the page markup, so renaming one side alone leaves the field Nothing.
    ''' </summary>
    Protected WithEvents lbTitulo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents inf_documento As Global.website.samm_controles.infItems
    Protected WithEvents clp_genealogia_asc As Global.AjaxControlToolkit.CollapsiblePanelExtender
    Protected WithEvents lbl_genealogia As Global.System.Web.UI.WebControls.Label
    Protected WithEvents imb_ext_genAsc As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents pnl_genealogia_asc As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents ltl_genealogia_asc As Global.System.Web.UI.WebControls.Literal
    Protected WithEvents clp_filtro As Global.AjaxControlToolkit.CollapsiblePanelExtender
    Protected WithEvents lbl_indicador As Global.System.Web.UI.WebControls.Label
    Protected WithEvents imb_ext As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents pnl_filtros As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents lbl_tipoCatalogo As Global.System.Web.UI.WebControls.Label
    Protected WithEvents Td1 As Global.System.Web.UI.HtmlControls.HtmlTableCell
    Protected WithEvents chk_filtraTarifas As Global.System.Web.UI.WebControls.CheckBox
    Protected WithEvents lbl_procedimientoAlmacenado As Global.System.Web.UI.WebControls.Label
    Protected WithEvents pop As Global.website.samm_controles.controles_general_popup
    Protected WithEvents FechaAvanzada1 As Global.website.samm_controles.controles_general_fechaAvanzada
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo

    ''' <summary>
    ''' Page instances are rebuilt on every request, so these item holders start as Nothing on each
    ''' postback until code in the class assigns them again.
    ''' </summary>
    Dim m_dtv_items As DataView
    Dim m_dtt_items As DataTable
    ''' <summary>
    ''' Untyped ArrayList, so each element read back comes out as Object and needs a cast.
    ''' </summary>
    Dim m_intV_idCatalogo As ArrayList


    'variables de permiso
    Dim m_bol_editarPlaneado As Boolean = False
    Dim m_bol_editarValorUnitario As Boolean = False
    Dim m_bol_mostrarValorUnitario As Boolean = False
    Dim m_bol_editarDescuento As Boolean = False
    Dim m_bol_editarIva As Boolean = False
    Dim m_bol_borrarLinea As Boolean = False
    Dim m_bol_insertarCategoria As Boolean = False
    Dim m_bol_insertarEquipo As Boolean = False
    Dim m_bol_insertarActividad As Boolean = False
    Dim m_bol_insertarRepuesto As Boolean = False
    Dim m_bol_insertarTempario As Boolean = False
    Dim m_bol_insertarProducto As Boolean = False
    Dim m_bol_insertarOtro As Boolean = False
    Dim m_bol_editarLinea As Boolean = False
    Dim m_bol_editaTempario As Boolean = False
    Dim m_bol_verValor As Boolean = False
    Dim m_bol_importarItems As Boolean = False
    Dim m_bol_editarItem As Boolean = False
    Dim m_bol_cantAuxiliar As Boolean = False

    ''' <summary>
    ''' Like the permission flags above, the margin flags start False on every request, so margin
    ''' editing and display stay off unless code sets them.
    ''' </summary>
    Dim m_bol_editarMargen As Boolean = False
    Dim m_bol_mostrarMargen As Boolean = False
    ''' <summary>
    ''' Starts at 0, the enum's default underlying value.
    ''' </summary>
    Dim m_enu_calcularMargen As enu_calcularMargen = 0

End Class
End Namespace
