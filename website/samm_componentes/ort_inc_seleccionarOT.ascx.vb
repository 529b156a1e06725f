' A user control for choosing one OT: the bus_ot search box holds the selected id, and the
' hpl_numOT link shows that OT's "prefix-number" and points to its document page. When bus_ot
' reports a selection, the control raises its own seleccionar event with the id. Two image buttons
' open the shared pop dialog with different search controls. When the dialog is accepted, its
' command argument becomes a temporary filter on bus_ot, which is rebound and searched. Page_Load
' hides the main controls for client or supplier profiles.
Imports website.samm_web.web
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.samm_controles

Namespace samm_componentes
Partial Class controles_ort_inc_seleccionarOT
    Inherits samm_componentes.Componente

    ''' <summary>
    ''' The getter reads bus_ot directly, so it always gives the search box's current selection; the
    ''' setter keeps the link and the search box in step.
    ''' </summary>
    Public Property a_int_idOt() As Integer
        Get
            Return bus_ot.ValorSeleccionado
        End Get
        Set(ByVal value As Integer)
            ' Zero or negative clears the selection. For example, value 57 loads the document with
            ' id 57, shows its prefix and number joined by "-", and links to id=57.
            If value > 0 Then
                Dim doc As New doc_documento_ot(value, -1)
                hpl_numOT.Text = doc.a_str_prefijo & "-" & doc.a_int_documento_numero
                hpl_numOT.NavigateUrl = "../../forms/doc/doc_documento_ot.aspx?id=" & value
                bus_ot.ValorSeleccionado = value
            Else
                hpl_numOT.Text = f_str_textoDesdeArchivoRecurso("res_etiquetas_ort", "seleccioneotProgramar")
                hpl_numOT.NavigateUrl = ""
                bus_ot.ValorSeleccionado = 0
            End If
        End Set
    End Property 'a_int_idOt

    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)
    End Sub 's_enlazar

    Public Event seleccionar As EventHandler

    Protected Sub bus_ot_seleccionar(ByVal sender As Object, ByVal e As System.EventArgs) Handles bus_ot.seleccionar
        ' Only non-zero selections are forwarded, so clearing the search box raises nothing; the
        ' id is read back through a_int_idOt.
        If bus_ot.ValorSeleccionado > 0 Then
            RaiseEvent seleccionar(Me, New CommandEventArgs("sel_ot", a_int_idOt))
        End If
    End Sub 'bus_ot_seleccionar

    Protected Sub bti_buscarOT_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_buscarOT.Click
        pop.a_str_titulo = Resources.res_etiquetas_doc.pop_busquedaOt
        pop.a_bol_mostrarSAMM = False
        pop.a_str_parametro = "pop_busquedaOt|" & 1
        pop.a_str_control = "ort/pop_busquedaOtReportar.ascx"
        pop.a_bol_visible = True
    End Sub 'bti_buscarOT_Click
    Public Sub s_ejecutarFiltroOT(ByVal p_str_filtro As String)
        ' The filter is set before rebinding so the search triggered next runs with it.
        bus_ot.a_str_filtroTemporal = p_str_filtro
        bus_ot.s_enlazar()
        bus_ot.s_clickBusqueda()
    End Sub 's_ejecutarFiltroOT
    Protected Sub pop_aceptar(sender As Object, e As EventArgs) Handles pop.aceptar
        ' Expects CommandEventArgs whose argument converts to a string; any other EventArgs type
        ' makes the cast fail.
        s_ejecutarFiltroOT(CStr(CType(e, CommandEventArgs).CommandArgument))
    End Sub

    Protected Sub imb_busquedaOT_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles imb_busquedaOT.Click
        pop.a_str_control = "ort/pop_busquedaOtProgramacion.ascx"
        pop.a_str_titulo = f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "pop_busquedaOt")
        pop.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' Runs on every load, postbacks included, so visibility is recomputed each time from the
    ''' current role and user; imb_busquedaOT is left untouched.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim perfil As New seg_perfil(CInt(f_str_rolActual()), f_int_usuarioActual())
        If perfil.a_bol_paraCliente Or perfil.a_bol_paraProveedor Then
            lbl_ot.Visible = False
            bus_ot.Visible = False
            bti_buscarOT.Visible = False
            hpl_numOT.Visible = False
        Else
            lbl_ot.Visible = True
            bus_ot.Visible = True
            bti_buscarOT.Visible = True
            hpl_numOT.Visible = True
        End If
    End Sub
End Class
End Namespace
