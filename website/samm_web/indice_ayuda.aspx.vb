Imports samm_logica
Imports capadatos
Imports controles
Imports website.samm_controles
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Resources
Imports System.Data.Common
Imports System.Reflection
Imports System.Globalization

Namespace samm_web
Partial Class ayuda_indice_ayuda
    Inherits FormularioASPX
    Dim m_dtt_arbol As DataTable
    ''' <summary>
    ''' Evento generado cuando la página se irá a cargar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ''resources
        'REALIZA LAS ASIGNACIONES SOBRE EL TITULO DE LA PAGINA
        lbl_tituloPagina.Text = Resources.res_tituloPagina.ayuda
        'ENLAZAR TABS
        s_enlazarTabs()
        'AGREGA REFERENCIA DEL ARCHIVO .JS AL HEADER DE LA PAGINA
        ScriptManager.RegisterClientScriptInclude(Me, Me.GetType(), "redimensionarar", "../../js/ayuda/ayuda.js")
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "redimensionar", "redimensionarIframe('" + ifrContenido.ClientID + "');", True)
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "redimensionar3", "redimensionarIframe('" + divPagina.ClientID + "');", True)
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "redimensionar1", "redimensionarIframe('" + divbuscar.ClientID + "');", True)
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "redimensionar2", "redimensionarIframe('" + divarbol.ClientID + "');", True)


        If Not IsPostBack Then
            'traer el arbol
            m_dtt_arbol = samm_datos.gui_ayuda.f_dttgui_ayudas("", "", "", f_str_empresaActual("gui_ayuda"))
            'colocar el primer nodo con acciones en el control arbol
            s_iniciararbol()
            Dim ifr_contenido As HtmlControls.HtmlIframe = ifrContenido
            'Colocar la primera carga cuando se una el link1 o 2 de la ayuda
            If Request.QueryString("frm") = "" Then
                ifr_contenido.Attributes("src") = f_str_sitioWeb() + "/ayuda/" + CultureInfo.CurrentCulture.Name + "/inicio.html"
            Else
                ifr_contenido.Attributes("src") = f_str_sitioWeb() + "/ayuda/" + CultureInfo.CurrentCulture.Name + "/" + f_str_ubicarPagina(Request.QueryString("frm"))
            End If

            If Request.QueryString("bus") <> "" Then
                s_buscarPalabraClave(Request.QueryString("bus"))
                txt_buscar.Text = Request.QueryString("bus")
                tbp.a_str_tabActivo = "buscar|2"
                tbp_Tab(Nothing, New CommandEventArgs("", "buscar|2"))
            Else

                tbp.a_str_tabActivo = "ayuda|1"
                tbp_Tab(Nothing, New CommandEventArgs("", "ayuda|1"))
            End If
            tbp.s_enlazar()

        End If
        popup = popupInterno
    End Sub
    ''' <summary>
    ''' Método que se encargará de buscar las ocurrencias de cada una de las
    ''' palabras que se ingresaron en la opción búsqueda sensilla ó avanzada
    ''' </summary>
    ''' <param name="p_str">Cadena sobre la cuál se realizará la búsqueda</param>
    ''' <remarks></remarks>
    Public Sub s_buscarPalabraClave(ByVal p_str As String)
        Dim lstr_directorio As String
        'construye el nombre del directorio sobre el cuál se realizará la búsqueda
        lstr_directorio = Server.MapPath("~/ayuda/") & CultureInfo.CurrentCulture.Name
        Dim larr_palabras(100) As String
        Dim larr_textopaginas(System.IO.Directory.GetFiles(lstr_directorio).Length) As String
        Dim lint_indice As Integer = 0
        Dim lint_indice2 As Integer

        Dim ldtt_arreglo As DataTable = Nothing
        Dim arrayfiles() As String = System.IO.Directory.GetFiles(lstr_directorio)
        Dim enummer As IEnumerator
        enummer = arrayfiles.GetEnumerator
        If String.IsNullOrEmpty(p_str) Then
            Exit Sub
        End If
        'VERIFICAR SI ES UNA CADENA O VARIAS PALABRAS
        If p_str.Chars(0) = """" And p_str.Chars(p_str.Length - 1) = """" Then

            p_str = p_str.Trim(""""c)
            While enummer.MoveNext()
                larr_textopaginas(lint_indice) = My.Computer.FileSystem.ReadAllText(enummer.Current)
                lint_indice += 1
            End While
            grid.DataSource = samm_logica.Ayuda.f_str_buscar(arrayfiles, larr_textopaginas, p_str, f_str_sitioWeb())
            grid.DataBind()
            Exit Sub
        End If

        If larr_palabras.Length > p_str.Length Then
            Dim lint_contadopalabras As Integer = buscarnumeropalabras(larr_palabras, p_str)
            'Leer todos las rutas archivos de la carpeta de directorios
            'que contienen las enseñanzas
            While enummer.MoveNext()
                larr_textopaginas(lint_indice) = My.Computer.FileSystem.ReadAllText(enummer.Current)
                lint_indice += 1
            End While
            'EL CICLO REALIZA LAS BÚSQUEDAS CADA UNA DE LAS PALABRAS INGRESADAS
            For lint_indice2 = 0 To lint_contadopalabras - 1 Step 1
                If ldtt_arreglo Is Nothing Then
                    ldtt_arreglo = samm_logica.Ayuda.f_str_buscar(arrayfiles, larr_textopaginas, larr_palabras(lint_indice2), f_str_sitioWeb)
                Else
                    ldtt_arreglo.Merge(samm_logica.Ayuda.f_str_buscar(arrayfiles, larr_textopaginas, larr_palabras(lint_indice2), f_str_sitioWeb))
                End If
            Next
            'ORDENAR TABLA
            Dim dtv_ordenar As New DataView(ldtt_arreglo, "", "valorancore", DataViewRowState.CurrentRows)
            Dim dtt_nuevatablaordenada As DataTable = dtv_ordenar.ToTable
            lint_indice = 0
            Dim lstr_seccion As String = ""
            While (lint_indice < dtt_nuevatablaordenada.Rows.Count)
                If dtt_nuevatablaordenada.Rows(lint_indice)("valorancore").GetType.ToString() <> "System.DBNull" Then
                    If lstr_seccion <> dtt_nuevatablaordenada.Rows(lint_indice)("valorancore") Then
                        Dim dro_fila As DataRow = dtt_nuevatablaordenada.NewRow
                        lstr_seccion = dtt_nuevatablaordenada.Rows(lint_indice)("valorancore")
                        dro_fila("textobuscar") = ""
                        dro_fila("valorancore") = lstr_seccion
                        dtt_nuevatablaordenada.Rows.InsertAt(dro_fila, lint_indice)
                        lint_indice += 1
                    End If
                End If
                lint_indice += 1
            End While

            grid.DataSource = dtt_nuevatablaordenada
            grid.DataBind()
        End If
    End Sub
    ''' <summary>
    ''' Método que se encargará de crear el arbol inicial de ayudas que tiene como
    ''' primer nodo => Inicio, para luego crear los siguientes niveles
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_iniciararbol()
        Dim res_textosayuda As New ResourceManager("Resources.res_ayuda", Assembly.Load("App_GlobalResources"))
        Dim lnd_nodo As New TreeNode
        lnd_nodo.Text = res_textosayuda.GetString("inicio")
        lnd_nodo.Value = "0|"
        lnd_nodo.PopulateOnDemand = True
        lnd_nodo.SelectAction = TreeNodeSelectAction.Select
        lnd_nodo.Target = "ifrContenido"
        lnd_nodo.NavigateUrl = f_str_sitioWeb() + "/ayuda/" + CultureInfo.CurrentCulture.Name + "/inicio.html"
        trvIndice.Nodes.Add(lnd_nodo)
    End Sub
    ''' <summary>
    ''' Método que se encargará de ubicar la página que contiene la ayuda
    ''' del formulario indicado por el parámetro p_str_tabla
    ''' </summary>
    ''' <param name="p_str_tabla">Tabla que contiene el formulario del cuál se desea
    ''' sacar la ayuda</param>
    ''' <remarks></remarks>
    Private Function f_str_ubicarPagina(ByVal p_str_tabla As String) As String
        Dim dtv_Arbol As DataView = New DataView(m_dtt_arbol, "", "", DataViewRowState.CurrentRows)
        Dim lstr_padre As String = ""
        Dim l_int_idpadre As Integer
        'todo el código siguiente se encarga de buscar la pagina padre a partir de
        'la tabla
        dtv_Arbol.RowFilter = "ayuda_codigo='" + p_str_tabla.Replace("'", "''") + "'"
        If dtv_Arbol.Count > 0 Then
            l_int_idpadre = dtv_Arbol.Item(0)("id_ayuda")
            If l_int_idpadre > 0 Then dtv_Arbol.RowFilter = ""
            Dim lint_indice As Integer = dtv_Arbol.Count
            While l_int_idpadre > 0 And lint_indice > 0
                dtv_Arbol.RowFilter = "id=" & l_int_idpadre
                l_int_idpadre = dtv_Arbol.Item(0)("id_ayuda")
                lint_indice -= 1
            End While
            lstr_padre = dtv_Arbol.Item(0)("ayuda_codigo")
        End If

        Return IIf(lstr_padre = "", "inicio.html", lstr_padre + ".html#" + p_str_tabla)

    End Function
    ''' <summary>
    ''' Método que se encargará de generar los nodos para cada ayuda
    ''' en el árbol de indice de ayuda
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As TreeNodeEventArgs) Handles trvIndice.TreeNodePopulate

        s_crearNodos(e.Node.ChildNodes, e.Node.Value)

    End Sub
    ''' <summary>
    ''' Método que se encargará de crearlos nodos para el arbol de 
    ''' ayudas 
    ''' </summary>
    ''' <param name="p_tnc_nodos">Colleccion nodos del arbol</param>
    ''' <param name="p_str_value">Valor del nodo del arbol que contiene
    ''' su id y su descripción</param>
    ''' <remarks></remarks>
    Private Sub s_crearNodos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_str_value As String)
        Dim lin_i As Short
        Dim DATAVIEW As DataView
        'Se crean los nodos
        Dim res_textosayuda As New ResourceManager("Resources.res_ayuda", Assembly.Load("App_GlobalResources"))
        If m_dtt_arbol Is Nothing Then
            m_dtt_arbol = samm_datos.gui_ayuda.f_dttgui_ayudas("", "", "", f_str_empresaActual("gui_ayuda"))
        End If
        DATAVIEW = New DataView(m_dtt_arbol, "id_ayuda=" & p_str_value.Split("|"c)(0), "", DataViewRowState.CurrentRows)
        For lin_i = 0 To DATAVIEW.Count - 1 Step 1
            Dim lnd_nodo As New TreeNode
            lnd_nodo.Text = res_textosayuda.GetString(DATAVIEW(lin_i)("ayuda"))
            If lnd_nodo.Text = "" Then
                lnd_nodo.Text = DATAVIEW(lin_i)("ayuda")
            End If
            lnd_nodo.Value = DATAVIEW(lin_i)("id") & "|" & IIf(p_str_value.Split("|"c)(0) = "0", DATAVIEW(lin_i)("ayuda_codigo"), p_str_value.Split("|"c)(1))
            lnd_nodo.SelectAction = TreeNodeSelectAction.Select
            If DATAVIEW.Item(lin_i)("ayuda_codigo") <> "" Then
                lnd_nodo.NavigateUrl = f_str_sitioWeb() + "/ayuda/" + CultureInfo.CurrentCulture.Name + "/" + lnd_nodo.Value.Split("|"c)(1) + ".html#" & DATAVIEW.Item(lin_i)("ayuda_codigo")
            Else
                lnd_nodo.NavigateUrl = f_str_sitioWeb() + "/ayuda/" + CultureInfo.CurrentCulture.Name + "/noAyuda.html"
            End If
            lnd_nodo.Target = "ifrContenido"
            'Genera los hijos solo cuando el usuario de click sobre el nodo
            lnd_nodo.PopulateOnDemand = True
            'La Siguiente línea provoca que el arbol no contraiga los nodos al
            'recargarse por no utilizar un control updatePanel se debe de
            'utilizar esta técnica
            lnd_nodo.Expand()
            lnd_nodo.Collapse()
            p_tnc_nodos.Add(lnd_nodo)
        Next
    End Sub
    ''' <summary>
    ''' Método que se encargará de enlazar los controles tabs
    ''' </summary>
    ''' <remarks></remarks>
    Sub s_enlazarTabs()
        tbp.s_crearControlTab(f_lnk_crearLink("ayuda", 1))
        tbp.s_crearControlTab(f_lnk_crearLink("buscar", 2))
        tbp.s_crearControlTab(f_lnk_crearLink("noticia", 3))

    End Sub
    Function f_lnk_crearLink(ByRef p_str_campo As String, ByVal p_int_id As Integer) As LinkButton
        Dim lnk_vinculo As New LinkButton
        lnk_vinculo.CausesValidation = False
        lnk_vinculo.ID = "lnk_" + p_str_campo + "|" + p_int_id.ToString
        lnk_vinculo.CommandArgument = p_str_campo + "|" + p_int_id.ToString
        lnk_vinculo.CssClass = "lnk_tab"
        lnk_vinculo.CommandName = "Tab"
        lnk_vinculo.Text = f_str_textoDesdeArchivoRecurso("res_ayuda", p_str_campo)
        Return lnk_vinculo
    End Function

    ''' <summary>
    ''' evento en el cual se inicia la búsqueda de las palabras por el método
    ''' s_buscarPalabraClave
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub btn_buscar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_buscar.Click
        s_buscarPalabraClave(txt_buscar.Text)
    End Sub
    Protected Sub btn_agregarPregunta_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btn_agregarPregunta.Click
        s_guardarFormulario()
    End Sub
    ''' <summary>
    ''' Guarda el formulario insertando la
    ''' pregunta seleccionada en el control de 
    ''' arbol , en la tabla de los formularios
    ''' del sistema
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_guardarFormulario()

        Dim llgui_ayuda As New samm_datos.gui_ayuda(f_int_usuarioActual())
        Dim lstr_mensaje As String = ""

        'obtener el modulo  el formulario y remover el valor 
        Dim lstr_modulo As String
        Dim lstr_formulario As String
        Dim lntx_indice As Integer
        Dim t As New TreeNode
        t.Text = txt_ayuda.Text
        Try
            lstr_modulo = trvIndice.SelectedValue
            lntx_indice = lstr_modulo.LastIndexOf("|")
            lstr_formulario = lstr_modulo.Remove(lntx_indice, lstr_modulo.Length - lntx_indice)
            trvIndice.SelectedNode.ChildNodes.Add(t)
        Catch ex As Exception
            lstr_formulario = "0"
            trvIndice.Nodes(0).ChildNodes.Add(t)
        End Try

        llgui_ayuda.a_str_ayuda = txt_ayuda.Text
        llgui_ayuda.a_str_ayuda_codigo = ""
        llgui_ayuda.a_int_id_ayuda = lstr_formulario
        lstr_mensaje = llgui_ayuda.f_strInsertar(f_str_licencia(True), f_str_empresaActual(), Nothing)

        If lstr_mensaje <> "" Then
            Throw New Exception(Resources.res_mensajes.errorGuardar + lstr_mensaje)
        End If

    End Sub

    ''' <summary>
    ''' evento que se encargará de mostrar la página al usuario según
    ''' la opacion del tab que haya escogido
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub tbp_Tab(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbp.Tab
        frmContenido.Style("display") = ""
        If ifrContenido.Attributes("src") = "" Then
            ifrContenido.Attributes("src") = f_str_sitioWeb() + "/ayuda/" + CultureInfo.CurrentCulture.Name + "/inicio.html"
        End If
        If CType(e, CommandEventArgs).CommandArgument = "ayuda|1" Then
            divbuscar.Style("display") = "none"
            divarbol.Style("display") = ""
            divPagina.Style("display") = "none"
        ElseIf CType(e, CommandEventArgs).CommandArgument = "buscar|2" Then
            divarbol.Style("display") = "none"
            divPagina.Style("display") = "none"
            divbuscar.Style("display") = ""
        ElseIf CType(e, CommandEventArgs).CommandArgument = "noticia|3" Then
            divarbol.Style("display") = "none"
            divbuscar.Style("display") = "none"
            divPagina.Style("display") = ""

        End If
    End Sub
    ''' <summary>
    ''' función que se encargará de extraer cada una de las palabras
    ''' que etán ingresadas en el cuadro de texto para la búsqueda 
    ''' y las almacenará en un arreglo de cadena
    ''' </summary>
    ''' <param name="p_arreglo">Arreglo de cadena donde se insertarán
    ''' las palabras</param>
    ''' <param name="p_str">Cadena de la cuál se extraerán las palabras
    ''' </param>
    ''' <returns>Retorna el número de palabras </returns>
    ''' <remarks></remarks>
    Public Function buscarnumeropalabras(ByRef p_arreglo As String(), ByVal p_str As String) As Integer

        p_str = p_str.TrimStart(" "c)
        p_str = p_str.TrimEnd(" "c)
        Dim lboo_bandera As Boolean = True
        Dim lint_contador As Integer = 0
        While lboo_bandera = True
            If p_str.IndexOf(" ") = -1 Then
                p_arreglo(lint_contador) = p_str
                lint_contador += 1
                lboo_bandera = False
            Else
                p_arreglo(lint_contador) = p_str.Substring(0, p_str.IndexOf(" "))
                p_str = p_str.Substring(p_str.IndexOf(" "), p_str.Length - p_str.IndexOf(" "))
                p_str = p_str.TrimStart(" "c)
                lint_contador += 1
            End If
        End While
        Return lint_contador
    End Function
    ' Carga el popup en la página maestra

    Protected Sub Page_PreInit(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreInit
        popup = popupInterno
    End Sub

    Protected Sub hpk_manual_Click(sender As Object, e As EventArgs) Handles hpk_manual.Click
        ifrContenido.Attributes("src") = "http://vendor.example/sammweb/manual.pdf"
    End Sub

    Protected Sub hpy_capacitacion_Click(sender As Object, e As EventArgs) Handles hpy_capacitacion.Click
        ifrContenido.Attributes("src") = "http://vendor.example/posv/autocapacitacion.aspx"
    End Sub

    Protected Sub lnk_versiones_Click(sender As Object, e As EventArgs) Handles lnk_versiones.Click
        ifrContenido.Attributes("src") = "http://vendor.example/posv/version.aspx?v=" & samm_logica.Aplicacion.f_str_version
    End Sub
End Class
End Namespace
