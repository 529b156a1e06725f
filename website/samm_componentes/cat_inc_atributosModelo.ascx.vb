Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_cat_inc_atributosModelo
  Inherits Componente

  ''' <summary>
  ''' METODO PARA ENLAZAR CADA NODO CON SUS ATRIBUTOS CORRESPONDIENTES
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  Protected Sub s_enlazarNodo(sender As Object, e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_atributos.TreeNodePopulate
    ' The node value is the section id stored when the root was built, so CInt turns it back into
    ' the section whose attributes fill this node.
    s_crearAtributos(e.Node.ChildNodes, CInt(e.Node.Value))
  End Sub

  ''' <summary>
  ''' METODO PARA GUARDAR EL ARBOL EN LA TABLA DE CATALOGO-ATRIBUTOS
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
    s_guardarArbol()
  End Sub

  ''' <summary>
  ''' SE MUESTRA POPUP DE CONFIGURACION DE ATRIBUTOS
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Protected Sub bti_configurarAtributos_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_configurarAtributos.Click
    ' The current ticks are saved before the configuration pop-up opens; the default-values button
    ' opens its pop-up without saving.
    s_guardarArbol()
    ' The model id is passed as the pop-up parameter, converted to text.
    s_propiedadesPopup("cat/pop_configuracionAtributos.ascx", Resources.res_etiquetas_cat.configuracionAtributos, a_int_idRegistro)
  End Sub

#Region "PUBLICO"

  ''' <summary>
  ''' ESTE METODO ENLAZA LOS ATRIBUTOS Y NODOS SEGUN EL ID DEL EQUIPO, CREA EL ARBOL SI LIMPIA EL ARBOL ANTES DE REALIZAR EL PROCESO, AL FINAL EXPANDE TODO EL ARBOL
  ''' </summary>
  ''' <param name="p_idModeloEquipo"></param>
  ''' <remarks></remarks>
  Public Overrides Sub s_enlazar(ByVal p_idModeloEquipo As Integer)
    MyBase.s_enlazar(p_idModeloEquipo)
    ' Later handlers in this control (save and both pop-ups) read the model id from this field.
    a_int_idRegistro = p_idModeloEquipo

    ' A zero or negative id hides the tree and buttons and queries nothing.
    If p_idModeloEquipo > 0 Then
      s_mostrarControles()
      ' The section list does not depend on the model, so the roots are built once and only the
      ' ticks are refreshed for each model.
      s_crearArbol()  ' SI EL ARBOL NO SE HA CRAEDO SE CREA
      ' ExpandAll crea antes los atributos de cada sección (TreeNodePopulate), para que queden marcados los del modelo
      trv_atributos.ExpandAll()
      s_enlazarAtributos()    ' ENLAZAMOS LOS ATRIBUTOS
    Else
      s_ocultarControles()
    End If
  End Sub

#End Region

  ''' <summary>
  ''' METODO PARA MOSTRAR CONTROLES PARA QUE EL USUARIO REALICE EDICION (GUARDAR ARBOL)
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub s_mostrarControles()
    trv_atributos.Visible = True
    bti_aceptar.Visible = True
    bti_configurarAtributos.Visible = True
  End Sub

  ''' <summary>
  ''' ESTE METODO SE INVOCA EN EL LAOD Y SALVE; PARA EVITAR QUE SE CARGE EL TREEVIEW (VACIA O COMPLETA) DEPENDIENDO DEL CONTEXTO MEDIANTE DEL SELECTED.INDEXCHANGED
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub s_ocultarControles()
    trv_atributos.Visible = False
    bti_aceptar.Visible = False
    bti_configurarAtributos.Visible = False
  End Sub

  ''' <summary>
  ''' ESTE METODO SE ENCARGA DE CREAR LOS NODOS PADRES DEL TREEVIEW UNA SOLA VEZ, SE USA LA FUNCION DE UN DATATABLE
  ''' PARA OBTENER LOS PADRES DIFERENTES Y GENERAR UN ARREGLO, HASHTABLE O LISTA
  ''' Y DE AHI RECORREMOS EL DT OBTENIENDO LA LISTA DE LOS SECTION DE ATRIBUTOS DISTINTOS Y CREAMOS EL NODO PADRE SIEMPRE Y CUANDO NO EXISTA
  ''' RECORRE TODOS LOS NODOS PADRES Y EXPONDRA EN SU NODO PADRE LOS NODOS HIJOS DEL PADRE
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub s_crearArbol()
    Dim dtt_atributos As DataTable
    Dim str_where As String

    If trv_atributos.Nodes.Count = 0 Then
      str_where = "cat_seccionAtributo_id_usoSeccionAtributo=" & CInt(Tipos.e_categoria.modelos)
      ' The company is passed only when cat_atributo is a multi-company table; otherwise an empty
      ' string is sent.
      dtt_atributos = samm_datos.cat_atributo.f_dttcat_atributos(str_where,,, IIf(Aplicacion.f_bol_tablaMultiempresa("cat_atributo"), web.f_str_empresaActual(), ""))
      s_crearNodosRaiz(dtt_atributos)
    End If
  End Sub

  ''' <summary>
  ''' CREAMOS EL NODO RAIZ DE CADA UNO DE LAS SECCIONES DE ATRIBUTOS
  ''' </summary>
  ''' <param name="p_dtt_atributos"></param>
  ''' <remarks></remarks>
  Private Sub s_crearNodosRaiz(p_dtt_atributos As DataTable)
    Dim a_lst_seccion As New ArrayList
    Dim nodo As TreeNode

    For Each dr_atributo As DataRow In p_dtt_atributos.Rows
      ' There is one row per attribute, so this keeps one root per distinct section, in order of
      ' first appearance. For example, sections 3, 3, 5 give two roots, 3 and 5.
      If Not a_lst_seccion.Contains(dr_atributo.Item("id_seccionatributo")) Then
        a_lst_seccion.Add(dr_atributo.Item("id_seccionatributo")) ' AGREGAMOS EL ID DE LA SECCION DE ATRIBUTO SI NO ESTA EN EL ARREGLO

        ' The section id is kept as the node value and read back in s_enlazarNodo.
        nodo = New TreeNode(CStr(dr_atributo.Item("cat_seccionatributo_seccionatributo")), CStr(dr_atributo.Item("id_seccionatributo")))
        nodo.SelectAction = TreeNodeSelectAction.Expand 'CUANDO SE HAGA CLICK MIS HIJOS SE EXPANDAN
        nodo.PopulateOnDemand = True  'CREA LOS ATRIBUTOS CUANDO SE HACE POST-PAGEBACK
        nodo.Expand()
        nodo.Collapse()
        trv_atributos.Nodes.Add(nodo)
      End If
    Next
  End Sub

  ''' <summary>
  ''' CREAMOS LOS NODOS HIJOS DE CADA SECCION: ES DECIR LOS ATRIBUTOS CORRESPONDIENTES
  ''' </summary>
  ''' <param name="p_tnc_nodos"></param>
  ''' <param name="p_int_idseccion"></param>
  ''' <remarks></remarks>
  Private Sub s_crearAtributos(ByVal p_tnc_nodos As TreeNodeCollection, p_int_idseccion As Integer)
    Dim dt As DataTable
    Dim nodo As TreeNode
    dt = samm_datos.cat_atributo.f_dttcat_atributos("id_seccionatributo=" & CStr(p_int_idseccion), , "id, atributo,esVariable", IIf(Aplicacion.f_bol_tablaMultiempresa("cat_atributo"), web.f_str_empresaActual(), ""))

    For Each dr As DataRow In dt.Rows
      ' The label is the attribute name followed by a resource text in parentheses: the esVariable
      ' text when the flag is true, otherwise esCaracteristica. The value is the attribute id,
      ' which is saved when ticked.
      nodo = New TreeNode(dr.Item("atributo") & " " & IIf(dr.Item("esVariable") = True, "(" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "esVariable") & ")", "(" & web.f_str_textoDesdeArchivoRecurso("res_etiquetas_cat", "esCaracteristica") & ")"), CStr(dr.Item("id")))
      ' Clicking the label does nothing, so the tick state changes only through the checkbox.
      nodo.SelectAction = TreeNodeSelectAction.None  'EVITAR PADRE CHECKED
      p_tnc_nodos.Add(nodo)
    Next dr
  End Sub

  ''' <summary>
  ''' AQUI RECORREMOS TODOS LOS NODOS PADRES Y HACEMOS CHECKED CON LOS HERMANOS SI YA ESTA DADO DE ALTA POR ESTE DATATABLE
  ''' RECORRE TODOS LOS NODOS PADRES, Y POR CADA UNO DE ELLOS CONTABILIZA SUS HIJOS PARA VALIDAR SI EXISTE EN EL DATATABLE OBTENIDO
  ''' </summary>
  ''' <remarks>ACTUALIZAMOS LOS GRANDES HERMANOS Y SI POR SUERTE EXISTEN SUS PRIMOS SE PASAN A ROJO TAMBIEN</remarks>
  Private Sub s_enlazarAtributos()
    Dim dtt As DataTable
    ' Only active rows for the current model are read; their id_atributo values are compared to
    ' node values.
    dtt = samm_datos.cat_catalogo_equipo_atributo.f_dttcat_catalogo_equipo_atributos("active=1 and [id_catalogo.equipo]=" & [a_int_idRegistro], "orden asc", " id_atributo", IIf(Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.equipo"), web.f_str_empresaActual(), ""))

    For Each nodo_padre As TreeNode In trv_atributos.Nodes  ' RECORREMOS LOS NODOS PADRES
      For Each nodo_hijo As TreeNode In nodo_padre.ChildNodes ' RECORREMOS LOS NODOS HIJOS
        ' The tree is reused across models, so every tick is cleared first and set only when the
        ' current model's rows contain it.
        nodo_hijo.Checked = False
        For Each dr As DataRow In dtt.Rows    ' RECORREMOS LOS ATRIBUTOS DADOS DE ALTA Y GUARDADOS EN LA BASE DE DATOS
          If nodo_hijo.Value = dr.Item("id_atributo") Then  'VALOR DEL NODO CONTRA VALOR DEL CAMPO DE LA  BASE DE DATOS
            nodo_hijo.Checked = True
            Exit For
          End If
        Next dr
      Next nodo_hijo
    Next nodo_padre
  End Sub

  ''' <summary>
  ''' SE VALIDA QUE EL ARBOL DEBE GUARDAR LOS NODOS QUE HAN SIDO MARCADOS USANDO EL CHECKEDNODES QUE ES PROPIEDAD DEL TREEVIEW
  ''' EXISTENTE EN LA CAPA DE DATOS LA INSTANCIACIÓN PARA GUARDAR TODOS LOS X EN LA TABLA CATALOGO-EQUIPO-ATRIBUTO
  ''' str_acl_codigo_licencia: se obtine el código de la licencia; es importante mandar el código para la parte de donde se realiza el duplicado de compania.
  '''                           Basicamente cada que el sistema detecte que en la tabla esta marcado la propiedad de "ES_MULTIEMPRESA=0;" no hace nada
  '''                           Pero cuando detecta que es "=1" verifica si no existe la compañia que se esta mandado por sesión y comienza a realizad el proceso de duplicado de informacion
  '''                           a la tabla indicada de acuerdo a las tablas existente en la BD.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub s_guardarArbol()
    Dim equ As New samm_datos.cat_catalogo_equipo_atributo(web.f_int_usuarioActual)

    '--- DADO DE QUE ESTAMOS EN LA PESTANA DE ATRIBUTOS DE MODELOS GUARDAMOS SOLO LOS EQUIPOS PADRES
    equ.f_str_actualizarXcatalogo_equipo(f_intV_crearLista, a_int_idRegistro, web.f_str_empresaActual, web.f_str_licencia())
  End Sub

  ''' <summary>
  ''' RECORRE EL ARBOL OBTENIENDO LOS NODOS HIJOS MARCADOS; A SU VEZ TOMA EL VALUE DE CADA NODO: E= NO
  ''' </summary>
  ''' <returns>ID'S DE LOS ATRIBUTOS HIJOS CORRESPONDIENTES</returns>
  ''' <remarks></remarks>
  Private Function f_intV_crearLista() As Integer()
    Dim a_int_nodos(0) As Integer

    ' Dim (0) gives one element, and resizing to UBound - 1 leaves an empty array. With nothing
    ' checked the result has length 0 rather than Nothing.
    ReDim Preserve a_int_nodos(UBound(a_int_nodos) - 1)

    For Each nodo As TreeNode In trv_atributos.CheckedNodes
      ' The array grows by one for each checked node. For example, 3 checked nodes take the upper
      ' bound from -1 to 0, 1, 2, giving length 3.
      ReDim Preserve a_int_nodos(UBound(a_int_nodos) + 1)
      ' CInt throws if a node value is not numeric; every node value here is a numeric id.
      a_int_nodos(UBound(a_int_nodos)) = CInt(nodo.Value)
    Next

    Return a_int_nodos
  End Function

  ''' <summary>
  ''' PARA VALORES POR DEFECTO DE ATRIBUTOS
  ''' </summary>
  ''' <param name="p_str_control"></param>
  ''' <param name="p_str_titulo"></param>
  ''' <param name="p_str_parametro"></param>
  ''' <remarks></remarks>
  Private Sub s_propiedadesPopup(p_str_control As String, p_str_titulo As String, p_str_parametro As String)
    ' The hosting page must be a FormularioASPX, otherwise CType throws.
    CType(Page, FormularioASPX).popup.a_bol_mostrarSAMM = False
    CType(Page, FormularioASPX).popup.a_str_control = p_str_control
    CType(Page, FormularioASPX).popup.a_str_titulo = p_str_titulo
    CType(Page, FormularioASPX).popup.a_str_parametro = p_str_parametro
    CType(Page, FormularioASPX).popup.a_bol_visible = True
  End Sub

  Protected Sub bti_valoresDefecto_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_valoresDefecto.Click
    s_propiedadesPopup("cat/pop_valoresDefectoAtributos.ascx", Resources.res_etiquetas_cat.pop_valoresDefectoAtributos, a_int_idRegistro)
  End Sub
End Class
End Namespace
