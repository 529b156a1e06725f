' Drives the page that lists and edits seg_grupo records: a paged grid, a MultiView of tab forms
' built from gui_funcionalidad rows, an information panel and a toolbar. PreInit picks the master
' page from the layout cookie, Init builds the views and the main form control, and Load applies
' the role's permissions and, on the first request, applies URL parameters and binds the grid. The
' selected record id lives in ViewState and is pushed into the grid, the main form, the tabs and
' the info panel whenever a row is selected or the page is reset. s_crearViews must run before
' anything that touches m_mvw or m_obj_formulario, which is why it is called during Init.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica

Namespace samm_web
Public Class frm_seg_grupo
    Inherits FormularioASPX

    ''' <summary>
    ''' MultiView holding one View per tab control. It is rebuilt on every request by s_crearViews
    ''' and is only created when a type-3 gui_funcionalidad row matches m_str_tabla.
    ''' </summary>
    Private m_mvw As MultiView
    ''' <summary>
    ''' Main edit form, the tab whose nombreControl equals m_str_tabla. Its ActualizaGrilla event is
    ''' wired to s_enlazarGrilla, and its a_enu_estadoFormulario drives the search, new, duplicate
    ''' and delete flows.
    ''' </summary>
    Private m_obj_formulario As formularioASCX
    ''' <summary>
    ''' Page file name without ".aspx", for example "/forms/seg/frm_seg_grupo.aspx" gives
    ''' "frm_seg_grupo". It is used as the main control's ID, the view suffix, the popup key and the
    ''' export table name.
    ''' </summary>
    Private m_str_tabla As String
    ''' <summary>
    ''' Recomputed on every request from the "eliminar" permission. s_seleccionarItemGrilla reads it
    ''' to decide whether imbEliminar may be enabled.
    ''' </summary>
    Private m_bln_puedeEliminar As Boolean
    ''' <summary>
    ''' Obtiene o establece el valor del registro seleccionado actualmente
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_int_idRegistroSeleccionado() As Integer
        Get
            ' An unset ViewState entry returns Nothing, which the implicit conversion to Integer
            ' turns into 0, so a value of 0 means no record is selected.
            Return ViewState("a_int_idRegistroSeleccionado")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_idRegistroSeleccionado") = value
        End Set
    End Property



#Region "Eventos"


    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' Splits the path on "/", takes the last segment, then keeps the part before ".aspx".
        ' s_inicializarBotones repeats this same expression for its permission keys.
        m_str_tabla = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0)
        ' The views and forms are dynamic controls, so they are created in Init; that way they
        ' exist before ViewState is restored and before postback events are raised.
        s_inicializarControles()
        ' Points the shared popup at this page's popupInterno, so s_accionBarra and
        ' imbEliminar_Click drive the same control.
        popup = popupInterno
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs on postbacks too, because the enabled states and permission flags are recomputed
        ' rather than persisted.
        s_inicializarBotones()
        If Not IsPostBack Then
            ' URL parameters are applied before the first bind so the id and qry filters shape the
            ' grid's initial contents.
            s_parametrosURL()
            s_enlazarGrilla(sender, Nothing)
            If Request.QueryString("id") <> "" Then
                ' Selecting the requested id loads the info panel, enables the tab links and sets
                ' the toolbar link parameters for that record.
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", Request.QueryString("id")))
            End If
        End If
    End Sub

    Protected Sub barraHerramientas_AccionBarra(sender As Object, e As EventArgs) Handles barraHerramientas.AccionBarra
        ' CommandArgument is expected to be pipe-separated; s_accionBarra uses its second field.
        s_accionBarra(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub imbBuscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbBuscar.Click
        ' The search button toggles. In the guardado state it applies the form's filter to the
        ' grid; in any other state (new, duplicar) it cancels the edit by returning to guardado
        ' and clearing the selection.
        If m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.guardado Then
            s_estadoInicial()
            ' The "ActualizaGrilla" command name makes s_enlazarGrilla use this argument as the
            ' grid filter.
            s_enlazarGrilla(sender, (New CommandEventArgs("ActualizaGrilla", m_obj_formulario.f_str_obtenerFiltro)))
            m_obj_formulario.Focus()
        Else
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.guardado
            a_int_idRegistroSeleccionado = 0
            s_llenarInformacion()
            s_estadoInicial()
        End If
    End Sub

    Protected Sub imbNuevo_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbNuevo.Click
        ' s_estadoInicial runs first because it zeroes the ids. On the first request it also
        ' forces guardado, so the nuevo state must be assigned after it, including when
        ' s_parametrosURL calls this handler with nuevo=1.
        s_estadoInicial()
        m_obj_formulario.Focus()
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.nuevo
        s_llenarInformacion()
    End Sub

    Protected Sub imbEliminar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbEliminar.Click
        popupInterno.a_str_titulo = Resources.res_controles.eliminar
        popupInterno.a_str_control = ""
        popupInterno.a_bol_mostrarSAMM = True
        ' Pipe-separated payload: action, confirmation text, table, id. Confirming comes back to
        ' popup_aceptar with CommandArgument "eliminar".
        popupInterno.a_str_parametro = "eliminar|" & Resources.res_mensajes.confirmarEliminacion & "|" & m_str_tabla & "|" & a_int_idRegistroSeleccionado
        popupInterno.a_bol_visible = True
        ' Refreshes the master page's upp_barra panel so the popup appears during a partial
        ' postback.
        DirectCast(Page.Master.FindControl("upp_barra"), UpdatePanel).Update()
    End Sub

    Protected Sub imbGirar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles imbGirar.Click
        Dim cok_direccionFormulario As HttpCookie

        ' The cookie stores the opposite of the current layout: horizontal now writes "1", which
        ' Page_PreInit maps to the vertical master, and vice versa.
        If f_bol_formularioHorizontal() Then
            cok_direccionFormulario = New HttpCookie("samm_disposicionPantalla", "1")
        Else
            cok_direccionFormulario = New HttpCookie("samm_disposicionPantalla", "0")
        End If
        cok_direccionFormulario.Expires = DateTime.Now.AddYears(100)
        Response.Cookies.Add(cok_direccionFormulario)

        ' Redirecting reloads the page so PreInit can apply the new master page and s_crearViews
        ' the matching form folder.
        Response.Redirect(Request.RawUrl)
    End Sub

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        ' The master page can only be assigned in PreInit. A missing value or "1" selects the
        ' vertical master and any other value the horizontal one; s_crearViews applies the same
        ' rule for formsV and formsH.
        If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
            If f_str_leerPreferencia("samm_disposicionPantalla") = "1" Then
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
            Else
                Me.MasterPageFile = "~/master/master/mas_grillaFormularioHorizontal.master"
            End If
        Else
            Me.MasterPageFile = "~/master/master/mas_grillaFormularioVertical.master"
        End If
    End Sub

    Protected Sub s_mostrarTab(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Event-signature adapter: the tab name comes from the CommandArgument and is passed to
        ' the string overload.
        s_mostrarTab(CType(e, CommandEventArgs).CommandArgument)
    End Sub

    Protected Sub s_seleccionarItemGrilla(ByVal sender As Object, e As System.EventArgs)
        a_int_idRegistroSeleccionado = CType(e, CommandEventArgs).CommandArgument
        ' Toolbar link parameters carry the table and the new id, so actions from the toolbar open
        ' against this record.
        barraHerramientas.a_str_parametrosLink = "archivos,t=arc&tab=" & m_str_tabla & "&id=" & a_int_idRegistroSeleccionado
        barraHerramientas.a_bln_inhabilitarTodos = False
        barraHerramientas.s_enlazar(True)
        ' View IDs are "svw_" plus the control name, so dropping the first 4 characters recovers
        ' the name. For example, "svw_frm_seg_grupo" gives "frm_seg_grupo", and the tab that is
        ' already active is rebound to the new id.
        s_mostrarTab(Microsoft.VisualBasic.Right(m_mvw.Views(m_mvw.ActiveViewIndex).ID, m_mvw.Views(m_mvw.ActiveViewIndex).ID.Length - 4))
        s_llenarInformacion()
        m_obj_formulario.Focus()
        Tabs.s_habilitarLinks(a_int_idRegistroSeleccionado)
        If m_bln_puedeEliminar Then
            ' Delete requires both the permission and a record that Aplicacion does not report as
            ' a default record. A Nothing uid is passed as "".
            imbEliminar.Enabled = Not Aplicacion.f_bln_registroPorDefecto(IIf(m_obj_formulario.a_str_uid Is Nothing, "", m_obj_formulario.a_str_uid))
        Else
            imbEliminar.Enabled = False
        End If
    End Sub

    Public Sub s_ordernarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Ordenar
        ' Sorting the grid clears the current selection and returns the page to its initial state.
        s_estadoInicial()
    End Sub

    Public Sub s_paginarGrilla(ByVal sender As Object, ByVal e As EventArgs) Handles griPrincipal.Paginar
        ' Paging behaves like sorting: the selection is cleared.
        s_estadoInicial()
    End Sub


#End Region

#Region "Pila 04"

    ''' <summary>
    ''' Inicializa los botones de la interfaz según los permisos del perfil activo
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarBotones()
        Dim obj_seguridad As Seguridad

        ' Permissions are looked up by the role and by the page name (the same name as
        ' m_str_tabla) combined with an action name.
        obj_seguridad = New Seguridad
        obj_seguridad.s_setPermisos(f_str_rolActual)

        'Obtener los permisos para el formulario actual
        m_bln_puedeEliminar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "eliminar")
        imbImprimir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "imprimir")
        imbExportar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "exportar")
        imbBuscar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "buscar")
        ' The form receives the search permission so it can match the toolbar button.
        m_obj_formulario.a_bln_puedeBuscar = imbBuscar.Enabled
        ' The print script is assigned only on the first request and relies on ViewState to keep
        ' it across postbacks.
        If Not Page.IsPostBack Then imbImprimir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','imp');return false;"

        'Si es una hoja es posible digitar sobre cualquier tabla
        'Para el Estándar es posible digitar sólo si la tabla NO es multiempresa
        If f_bln_empresaActualEsHoja() Then
            ' A company that is a hoja may create and share in any table.
            imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
            imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
        Else
            ' Outside a hoja, a multiempresa table blocks creation; imbCompartir is not assigned
            ' in this branch.
            If Aplicacion.f_bol_tablaMultiempresa("seg_grupo") Then
                imbNuevo.Enabled = False
            Else
                imbNuevo.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "crear")
                imbCompartir.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "compartir")
            End If
        End If

        imbDuplicar.ToolTip = f_str_textoDesdeArchivoRecurso("res_controles", "duplicar")
        imbDuplicar.Enabled = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "duplicar")
        ' Must come after the branch above, because it copies the final imbNuevo state into the
        ' form.
        m_obj_formulario.a_bln_puedeCrear = imbNuevo.Enabled


        'Compartir no es multiempresa ya que el mismo formulario determina si se deben enviar todas las empresas o sólo la actual
        imbCompartir.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','com');return false;"
        ' Edit permission has no toolbar button and is only handed to the form.
        m_obj_formulario.a_bln_puedeEditar = obj_seguridad.f_bln_tienePermiso(Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx")(0), "editar")

        ' The icon shows the layout a click will switch to: the horizontal layout shows girarV.
        If f_bol_formularioHorizontal() Then
            imbGirar.ImageUrl = "~/images/botones/girarV.gif"
        Else
            imbGirar.ImageUrl = "~/images/botones/girarH.gif"
        End If
        ' Opens help for this page's file name, with anything after "?" dropped.
        imbAyuda.OnClientClick = "window.open('" & f_str_sitioWeb() & "/ayuda/indice/ayuda.aspx?frm=" & Request.Path.Split("/")(Request.Path.Split("/").Length - 1).Split("?")(0) & " ','_blank','');return false;"
        imbColumnas.OnClientClick = "javascript: popup_ventanaNuevo('" & m_str_tabla & "','col');return false;"
    End Sub

    ''' <summary>
    ''' Crear las interfaces de usuario para el formulario actual
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_inicializarControles()
        ' s_crearViews must precede the placeholder insertion and s_estadoInicial, which both need
        ' m_mvw and m_obj_formulario.
        s_crearViews()
        s_llenarInformacion()
        ' The MultiView is added to the cph_general placeholder inside the master's FORM_NAME
        ' control.
        Master.FindControl(FORM_NAME).FindControl("cph_general").Controls.Add(m_mvw)
        Tabs.s_enlazar()
        ' The toolbar is bound without a record here; s_seleccionarItemGrilla rebinds it with True
        ' once a row is chosen.
        barraHerramientas.s_enlazar(False)
        If Not IsPostBack Then
            ' Postbacks keep the selection restored from ViewState; only the first request is
            ' reset.
            s_estadoInicial()
        End If
    End Sub

    ''' <summary>
    ''' Llena la información del registro sobre el área superior del formulario
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_llenarInformacion()
        ' The info table is rendered to plain HTML text, so the panel receives markup rather than
        ' live controls.
        infPrincipal.a_str_textoHtml = f_str_controlToHtmlPlano(f_tbl_Informacion(), False)
        infPrincipal.a_str_tabla = m_str_tabla
        infPrincipal.a_int_id = a_int_idRegistroSeleccionado
        infPrincipal.s_eligeTabla()
    End Sub

    ''' <summary>
    ''' Prepara el marco de información
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function f_tbl_Informacion() As Table
        Dim tbl_tabla As Table
        Dim tlr_fila As TableRow
        Dim tlc_columna As TableCell
        Dim lbl_etiqueta As Label
        Dim lbl_texto As Label

        Dim obj_registro As capadatos.samm_datos.seg_grupo


        tbl_tabla = New Table
        tlr_fila = New TableRow
        tlc_columna = New TableCell
        ' Loads the record for the selected id and the current user. The panel shows its grupo and
        ' grupo_codigo values.
        obj_registro = New capadatos.samm_datos.seg_grupo(a_int_idRegistroSeleccionado, f_int_usuarioActual)

        ' Cell layout per field: line break, label, line break, value, repeated for the two
        ' fields.
        tlc_columna.Controls.Add(New LiteralControl("<br/>"))
        lbl_texto = New Label
        lbl_etiqueta = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.seg_grupo_grupo & ": "
        lbl_texto.Text = obj_registro.a_str_grupo
        tlc_columna.Controls.Add(lbl_etiqueta)
        tlc_columna.Controls.Add(New LiteralControl("<br/>"))
        tlc_columna.Controls.Add(lbl_texto)
        tlc_columna.Controls.Add(New LiteralControl("<br/>"))
        lbl_texto = New Label
        lbl_etiqueta = New Label
        lbl_texto.CssClass = "lbl_textoInformacion"
        lbl_etiqueta.CssClass = "lbl_etiquetaInformacion"
        lbl_etiqueta.Text = Resources.res_metadata.seg_grupo_grupo_codigo & ": "
        lbl_texto.Text = obj_registro.a_str_grupo_codigo
        tlc_columna.Controls.Add(lbl_etiqueta)
        tlc_columna.Controls.Add(New LiteralControl("<br/>"))
        tlc_columna.Controls.Add(lbl_texto)

        tlr_fila.Controls.Add(tlc_columna)
        tbl_tabla.Controls.Add(tlr_fila)

        Return tbl_tabla
    End Function

    ''' <summary>
    ''' Muestra el Tab seleccionado
    ''' </summary>
    ''' <param name="p_str_nombreControl">Formulario que se desea mostrar</param>
    ''' <remarks></remarks>
    Protected Sub s_mostrarTab(ByVal p_str_nombreControl As String)
        Dim obj_control As Object
        Dim obj_tipo As Type
        Dim obj_metodo As Reflection.MethodInfo

        ' Activates the view "svw_" plus the name, then finds the control with that ID inside it;
        ' s_crearViews assigns both IDs.
        m_mvw.SetActiveView(m_mvw.FindControl("svw_" & p_str_nombreControl))
        obj_control = m_mvw.Controls(m_mvw.ActiveViewIndex).FindControl(p_str_nombreControl)

        obj_tipo = obj_control.GetType
        ' Late-bound call: each tab control is expected to expose a public s_enlazar that accepts
        ' the record id.
        obj_metodo = obj_tipo.GetMethod("s_enlazar")

        Try
            ' Exceptions from Invoke arrive wrapped, so the inner exception, when present,
            ' supplies the message and cause of the rethrown error.
            obj_metodo.Invoke(obj_control, New Object() {a_int_idRegistroSeleccionado})
        Catch ex As Exception
            'Obtener el error controlform
            Throw New Exception("Error no controlado: " & If(ex.InnerException, ex).Message, If(ex.InnerException, ex))
        End Try

    End Sub

    ''' <summary>
    ''' Crear el MultiView con los distintos formularios 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_crearViews()
        Dim vwc_vista As View
        Dim int_formulario As Integer
        Dim dtt_objetos As DataTable
        Dim str_nombreControlActual As String
        Dim odt_dataRow As DataRow
        Dim obj_control As Control
        Dim tbl_tabla As Table
        Dim tlr_fila As TableRow
        Dim tlc_columna As TableCell
        Dim int_vista As Integer = 0
        Dim img_imagen As Image

        ' First finds the type-3 row whose nombreControl is this page (single quotes are doubled
        ' for the filter). Then its type-1 children, ordered by "orden", each become one View.
        dtt_objetos = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 3 & " and nombreControl='" & m_str_tabla.Replace("'", "''") & "'", "", "", "")
        If dtt_objetos.Rows.Count > 0 Then
            int_formulario = dtt_objetos.Rows(0)("id")
            dtt_objetos = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_tipofuncionalidad=" & 1 & " and id_funcionalidad=" & int_formulario, "orden", "", "")
            m_mvw = New MultiView
            For Each odt_dataRow In dtt_objetos.Rows
                vwc_vista = New View
                vwc_vista.ID = "svw_" & odt_dataRow("nombreControl")

                tbl_tabla = New Table
                tbl_tabla.CellPadding = 0
                tbl_tabla.CellSpacing = 0
                tbl_tabla.Width = New Unit(100, UnitType.Percentage)
                tlr_fila = New TableRow
                tlc_columna = New TableCell
                tlc_columna.ColumnSpan = 3
                tlc_columna.CssClass = "tbl_marcoFormulario"

                ' Child tabs load from ~/controles/seg/. The main form loads from formsH only when
                ' the layout cookie is set to something other than "1"; otherwise it loads from
                ' formsV.
                If odt_dataRow("nombreControl") <> m_str_tabla Then
                    str_nombreControlActual = odt_dataRow("nombreControl")
                    obj_control = LoadControl("~/controles/seg/" & str_nombreControlActual & ".ascx")
                Else

                    str_nombreControlActual = m_str_tabla
                    If f_str_leerPreferencia("samm_disposicionPantalla") <> "" Then
                        If f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                            'Horizontal
                            obj_control = LoadControl("~/controles/formsH/" & str_nombreControlActual & ".ascx")
                        Else
                            'Vertical
                            obj_control = LoadControl("~/controles/formsV/" & str_nombreControlActual & ".ascx")
                        End If
                    Else
                        obj_control = LoadControl("~/controles/formsV/" & str_nombreControlActual & ".ascx")
                    End If
                    ' Implicit conversion to formularioASCX; the main control must derive from it.
                    m_obj_formulario = obj_control

                    ' When the form saves, it raises ActualizaGrilla, which s_enlazarGrilla
                    ' handles as the "guardarregistro" case.
                    AddHandler DirectCast(obj_control, formularioASCX).ActualizaGrilla, AddressOf s_enlazarGrilla
                End If

                ' The ID equals the name so s_mostrarTab can find the control through FindControl.
                obj_control.ID = str_nombreControlActual
                tlc_columna.Controls.Add(obj_control)
                tlr_fila.Controls.Add(tlc_columna)
                tbl_tabla.Controls.Add(tlr_fila)

                ' Footer row: an 8 px image on each edge with a styled centre cell.
                tlr_fila = New TableRow
                tlc_columna = New TableCell
                'Columna pieFormularioIzquierda
                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormIzq.png"
                tlc_columna.Controls.Add(img_imagen)
                tlc_columna.HorizontalAlign = HorizontalAlign.Left
                tlc_columna.Width = New Unit(8, UnitType.Pixel)
                tlr_fila.Controls.Add(tlc_columna)
                'Columna pieFormularioCentro
                tlc_columna = New TableCell
                tlc_columna.CssClass = "td_pieFormulario"
                tlr_fila.Controls.Add(tlc_columna)
                ' Columna pieFormularioDerecha
                tlc_columna = New TableCell
                img_imagen = New Image
                img_imagen.ImageUrl = "../../images/interfaz/pieFormDer.png"
                tlc_columna.Controls.Add(img_imagen)
                tlc_columna.HorizontalAlign = HorizontalAlign.Right
                tlc_columna.Width = New Unit(8, UnitType.Pixel)
                tlr_fila.Controls.Add(tlc_columna)
                tbl_tabla.Controls.Add(tlr_fila)

                vwc_vista.Controls.Add(tbl_tabla)
                m_mvw.Views.Add(vwc_vista)

                int_vista = int_vista + 1

            Next
            ' The first view is active by default. The fixed ID keeps the control tree stable
            ' across postbacks so ViewState maps back onto it.
            m_mvw.ActiveViewIndex = 0
            m_mvw.ID = "mvw_secciones"
        End If
    End Sub

    ''' <summary>
    ''' Enlazar la grilla del formulario actual
    ''' </summary>
    ''' <param name="sender">Quien desencadena la acción</param>
    ''' <remarks></remarks>
    Public Sub s_enlazarGrilla(ByVal sender As Object, e As EventArgs)
        Dim dtt_tabla As DataTable
        Dim str_filtro As String = ""
        Dim obj_formulario As formularioASCX

        ' The filter comes from one of three sources: an "actualizagrilla" argument, the grid's
        ' current filter after a save (also selecting the saved record), or the grid's filter for
        ' any other or missing argument.
        If e IsNot Nothing AndAlso TypeOf e Is CommandEventArgs Then
            If CType(e, CommandEventArgs).CommandName.ToLower = "actualizagrilla" Then
                str_filtro = CType(e, CommandEventArgs).CommandArgument
            ElseIf CType(e, CommandEventArgs).CommandName.ToLower = "guardarregistro" Then
                obj_formulario = m_obj_formulario
                str_filtro = griPrincipal.a_str_filtro

                'Establecer en 0 el ordenamiento para que se ordene por fecha descendente
                If Session("columna_Ordenar") = "fechaModificacion" Or Session("columna_Ordenar") = Nothing Then
                    griPrincipal.a_int_indiceSeleccionado = 0
                End If
                ' Marks the saved record in the grid and selects it, so its info and tabs show
                ' right after saving.
                griPrincipal.a_int_valorSeleccionado = obj_formulario.a_int_idRegistroSeleccionado
                s_seleccionarItemGrilla(Me, New CommandEventArgs("", obj_formulario.a_int_idRegistroSeleccionado))
            End If
        Else
            str_filtro = griPrincipal.a_str_filtro
        End If

        If str_filtro Is Nothing Then
            str_filtro = ""
        End If


        ' Quote patterns are replaced before the filter is registered. "'%" and "%'" are replaced
        ' first, so "n like '%ab%'" becomes "n like alt_491abalt_492", and only the remaining lone
        ' quotes become alt_39.
        imbExportar.OnClientClick = "javascript: window.open('../../forms/general/exportarDatos.aspx?tbl=" & _
        m_str_tabla & "&f=" & web.f_str_registrarFiltro(str_filtro.Replace("'%", "alt_491").Replace("%'", "alt_492").Replace("'", "alt_39")) & "','_blank');return false;"
        ' Refreshes upp_botones so the client receives the new export link on a partial postback.
        DirectCast(Page.Master.FindControl("upp_botones"), UpdatePanel).Update()

        ' The first query only counts rows to set the grid's total. The second fetches the visible
        ' page ordered by fechaModificacion DESC with the grid's columns, adding the company
        ' filter only for multiempresa tables.
        dtt_tabla = capadatos.samm_datos.seg_grupo.f_dttseg_grupos(str_filtro, "1", "count(*) as cuenta", f_str_empresaActual("seg_grupo"))
        griPrincipal.s_establecerCantidadTotalRegistros(dtt_tabla.Rows(0)("cuenta"))

        dtt_tabla = capadatos.samm_datos.seg_grupo.f_dttseg_grupos(str_filtro, " fechaModificacion DESC ", Aplicacion.f_str_topBusquedas(str_filtro, griPrincipal.s_obtenerNumeroRegistros()) & f_str_columnasGrilla("seg_grupo", False, True, False), IIf(Aplicacion.f_bol_tablaMultiempresa("seg_grupo"), f_str_empresaActual, ""))
        griPrincipal.a_str_filtro = str_filtro
        griPrincipal.s_enlazar(dtt_tabla, False)

        ' Exactly one result outside the nuevo state is selected automatically; any other case
        ' just refreshes the info panel.
        If dtt_tabla.Rows.Count = 1 And m_obj_formulario.a_enu_estadoFormulario <> enu_estadoFormulario.nuevo Then
            griPrincipal.a_int_indiceSeleccionado = 0
            s_seleccionarItemGrilla(griPrincipal, New CommandEventArgs("seleccion", dtt_tabla.Rows(0)("id")))
        Else
            s_llenarInformacion()
        End If
    End Sub

    ''' <summary>
    ''' Pone a la Interfaz en su estado inicial
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_estadoInicial()
        Dim grd_grilla As samm_controles.Grilla

        ' Clears the selection in every holder: the page id, the grid index (-1), the grid value
        ' and the form id.
        a_int_idRegistroSeleccionado = 0
        griPrincipal.a_int_indiceSeleccionado = -1
        griPrincipal.a_int_valorSeleccionado = 0
        m_obj_formulario.a_int_idRegistroSeleccionado = 0
        ' On postbacks the form's state is left alone, so callers such as imbDuplicar_Click can
        ' set it beforehand and imbNuevo_Click afterwards.
        If Not IsPostBack Then
            m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.guardado
        End If
        ' Returns to the main form's tab and rebinds it with id 0.
        s_mostrarTab(m_str_tabla)
        ' Tab links and toolbar actions stay disabled until a record is selected.
        Tabs.s_inhabilitarLinks()
        imbEliminar.Enabled = False
        barraHerramientas.a_bln_inhabilitarTodos = True
        barraHerramientas.s_enlazar(False)
        grd_grilla = griPrincipal
        s_removerSeleccionGrilla(grd_grilla)
        griPrincipal = grd_grilla
    End Sub

#End Region

#Region "Pila 01"

    Private Sub s_accionBarra(ByVal p_str_comando As String)
        Dim str_prefijo As String
        Dim rm_recurso As System.Resources.ResourceManager

        ' Takes the first three characters of the folder holding the page. For
        ' "/forms/seg/frm_seg_grupo.aspx" the segments are "/", "forms/", "seg/" and
        ' "frm_seg_grupo.aspx", so the result is "seg".
        str_prefijo = Request.Url.Segments(Request.Url.Segments.Length - 2).Substring(0, 3)
        ' Labels come from the global resource class res_etiquetas_ followed by that prefix.
        rm_recurso = New System.Resources.ResourceManager("Resources.res_etiquetas_" & str_prefijo, Reflection.Assembly.Load("App_GlobalResources"))
        ' The second pipe field is both the resource key for the title and the control file name.
        ' For example, "a|b" opens "seg/b.ascx" with the title stored under b.
        popup.a_str_titulo = rm_recurso.GetString(p_str_comando.Split("|")(1))
        popup.a_str_control = str_prefijo & "/" & p_str_comando.Split("|")(1) & ".ascx"
        popup.a_bol_visible = True
    End Sub

    ''' <summary>
    ''' opción del popup de buscar después de hacer click en aceptar
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub popup_aceptar(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupInterno.aceptar
        ' Only an "aceptarConfirmar" with "eliminar" deletes, by marking the record inactive
        ' through f_strActivar. upp_detalle is refreshed for any non-null event.
        If e IsNot Nothing Then
            If CType(e, CommandEventArgs).CommandName = "aceptarConfirmar" AndAlso CType(e, CommandEventArgs).CommandArgument = "eliminar" Then
                Dim str_respuesta As String = ""
                Dim obj_registro As New capadatos.samm_datos.seg_grupo(f_int_usuarioActual)
                obj_registro.a_int_id = a_int_idRegistroSeleccionado
                obj_registro.a_bol_active = False

                str_respuesta = obj_registro.f_strActivar(Nothing)

                ' A non-empty reply from f_strActivar is an error message and is raised unchanged.
                If str_respuesta <> "" Then
                    Throw New Exception(str_respuesta)
                Else
                    m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.guardado
                    ' Rebinding can auto-select a lone remaining row, so s_estadoInicial runs
                    ' after it to leave nothing selected.
                    s_enlazarGrilla(Nothing, Nothing)
                    s_estadoInicial()
                End If
            End If
            DirectCast(Page.Master.FindControl("upp_detalle"), UpdatePanel).Update()
        End If
    End Sub

#End Region

#Region "busquedas"

    Private Sub s_parametrosURL()
        ' nuevo=1 opens the page directly in creation mode.
        If Request.QueryString("nuevo") = "1" Then
            imbNuevo_Click(Nothing, Nothing)
        End If

        ' An id parameter narrows the grid filter to "id=N", marks the first row as selected and
        ' shows the main form for that record.
        If Request.QueryString("id") <> "" Then
            a_int_idRegistroSeleccionado = Request.QueryString("id")
            griPrincipal.a_int_valorSeleccionado = Request.QueryString("id")
            griPrincipal.a_str_filtro = "id=" & a_int_idRegistroSeleccionado
            griPrincipal.a_int_indiceSeleccionado = 0
            s_mostrarTab(m_str_tabla)
        End If

        'Busqueda por grilla como: Kardex de inventario, reportes
        If web.f_str_filtroRegistrado(Request.QueryString("qry")) <> "" Then
            ' A registered qry filter is ANDed onto any id filter, for example "id=5 and "
            ' followed by the stored filter.
            If griPrincipal.a_str_filtro <> "" Then
                griPrincipal.a_str_filtro &= " and "
            End If
            griPrincipal.a_str_filtro &= web.f_str_filtroRegistrado(Request.QueryString("qry"))
        End If
    End Sub

    Protected Sub imbDuplicar_Click(sender As Object, e As ImageClickEventArgs) Handles imbDuplicar.Click
        ' The state is set before s_estadoInicial; on this postback that method does not override
        ' it, while the ids are still cleared to 0.
        m_obj_formulario.a_enu_estadoFormulario = enu_estadoFormulario.duplicar
        s_estadoInicial()
        m_obj_formulario.Focus()
        s_llenarInformacion()
    End Sub

#End Region

End Class
End Namespace
