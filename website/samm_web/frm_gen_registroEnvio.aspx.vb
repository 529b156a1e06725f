' Code-behind for a web page that keeps the id of a selected record in view state so it survives
' postbacks; the id comes from a grid command's argument or the "id" query-string parameter, and
' resets to zero.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_web
Partial Class frm_gen_registroEnvio
    Inherits FormularioASPX


    Private m_mvw As MultiView
    Private m_obj_formulario As formularioASCX
    Private m_str_tabla As String
    Private m_bln_puedeEliminar As Boolean
    Public Property a_int_idRegistroSeleccionado As Integer
        Get
            ' An unset key yields Nothing, which converts to 0, so no record selected reads as 0.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init


    End Sub
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not IsPostBack Then

        End If

    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' The master page can only be assigned in PreInit; setting it later throws.
        Me.MasterPageFile = "~/master/master/mas_interfazNueva.master"
    End Sub
    Protected Sub s_seleccionarItemGrilla(sender As Object, e As EventArgs)
        ' Throws if the event args are not CommandEventArgs or the argument is not numeric.
        Me.a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
    End Sub

    Public Sub s_inicializarControles()

    End Sub
    Public Sub s_llenarInformacion()
    End Sub

    Sub s_estadoInicial()
        Me.a_int_idRegistroSeleccionado = 0
    End Sub
    Private Sub s_parametrosURL()
        ' A missing parameter is Nothing, which VB compares equal to "", so the selection stays
        ' unchanged.
        If Request.QueryString("id") <> "" Then
            Me.a_int_idRegistroSeleccionado = Request.QueryString("id")
        End If
        If Request.QueryString("qry") <> "" Then
        End If
    End Sub
End Class
End Namespace
