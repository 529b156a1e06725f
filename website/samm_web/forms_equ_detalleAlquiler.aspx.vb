' Declares the controls of an ASP.NET page built on FormularioASPX, plus private properties that
' keep its per-page values in ViewState so they survive postbacks. Each property reads and writes
' its own ViewState key, so values set during one request are available again on the next postback
' of the same page.
Imports samm_logica.logica
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web
Imports samm_logica.logica.logica_equipo

Namespace samm_web
Partial Public Class forms_equ_detalleAlquiler
    Inherits FormularioASPX

    ''' <summary>
    ''' Declared WithEvents so that event handlers in this class can attach to these controls
    ''' through Handles clauses.
    ''' </summary>
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label
    Protected WithEvents pnl_buscarEquipos As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents tbl_buscar As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents lbl_sucursal As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_zona As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_alquiler As Global.System.Web.UI.WebControls.Label
    Protected WithEvents bti_buscar As Global.controles.BotonImagen
    Protected WithEvents bti_aplicarFecha As Global.controles.BotonImagen
    Protected WithEvents Pnl_buscarNoserializados As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents bti_calcularItemsXEquipo As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents bti_actualizar As Global.controles.BotonImagen
    Protected WithEvents pnl_detalleFactura As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents lbl_numFactura As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_fechaFactura As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lbl_valorFactura As Global.System.Web.UI.WebControls.Label
    Protected WithEvents lnk_calcularFactura As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents lnk_calcularParciales As Global.System.Web.UI.WebControls.LinkButton

    ''' <summary>
    ''' A plain field, not stored in ViewState, so it starts at 0 on every request, unlike
    ''' a_int_decimalesPrecio, which persists across postbacks.
    ''' </summary>
    Dim m_int_decimales As Integer = 0

    ''' <summary>
    ''' Reads 0 before the first assignment, because CInt turns a missing ViewState entry (Nothing)
    ''' into 0. The other Integer properties behave the same way.
    ''' </summary>
    Private Property a_int_pagoAlquiler As Integer
        Get
            Return CInt(Me.ViewState("a_int_pagoAlquiler"))
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_pagoAlquiler") = value
        End Set
    End Property

    Private Property a_int_tercero As Integer
        Get
            Return CInt(Me.ViewState("a_int_tercero"))
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_tercero") = value
        End Set
    End Property

    Private Property a_int_registro As Integer
        Get
            Return CInt(Me.ViewState("a_int_registro"))
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_registro") = value
        End Set
    End Property

    ''' <summary>
    ''' CStr of a missing entry gives Nothing, not an empty string, so callers may need to check for
    ''' Nothing.
    ''' </summary>
    Private Property a_str_filtro As String
        Get
            Return CStr(Me.ViewState("a_str_filtro"))
        End Get
        Set(ByVal value As String)
            Me.ViewState("a_str_filtro") = value
        End Set
    End Property

    Private Property a_int_decimalesPrecio As Integer
        Get
            Return CInt(Me.ViewState("a_int_decimalesPrecio"))
        End Get
        Set(ByVal value As Integer)
            Me.ViewState("a_int_decimalesPrecio") = value
        End Set
    End Property

    ''' <summary>
    ''' The whole DataTable is serialized into the page's view state on every round trip, so its
    ''' size adds to each response. Reads return Nothing until it is set.
    ''' </summary>
    Private Property a_dtt_bocadillo As Data.DataTable
        Get
            Return CType(Me.ViewState("a_dtt_bocadillo"), DataTable)
        End Get
        Set(ByVal value As Data.DataTable)
            Me.ViewState("a_dtt_bocadillo") = value
        End Set
    End Property

End Class
End Namespace
