Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica
Imports website.samm_web

Namespace samm_componentes
Partial Class controles_cat_inc_checkList
  Inherits Componente

#Region "EVENTOS"
  Protected Sub s_enlazarNodo(sender As Object, e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_listas.TreeNodePopulate
    ' There is only one root, so populating it fills that root with the checklist tests.
    s_crearNodosListas(e.Node.ChildNodes, CInt(e.Node.Value))
  End Sub

  Protected Sub bti_aceptar_Click(sender As Object, e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
    s_guardarArbol()
  End Sub
#End Region

#Region "PUBLICO"
  ''' <summary>
  ''' ESTE METODO ENLAZA LOS ATRIBUTOS Y NODOS SEGUN EL ID DEL EQUIPO, CREA EL ARBOL SI LIMPIA EL ARBOL ANTES DE REALIZAR EL PROCESO, AL FINAL EXPANDE TODO EL ARBOL
  ''' </summary>
  ''' <param name="p_idLista"></param>
  ''' <remarks></remarks>
  Public Overrides Sub s_enlazar(ByVal p_idLista As Integer)
    MyBase.s_enlazar(p_idLista)
    a_int_idRegistro = p_idLista

    ' A zero or negative id hides the tree and button and queries nothing.
    If p_idLista > 0 Then
      s_mostrarControles()
      s_crearArbol()  ' SI EL ARBOL NO SE HA CRAEDO SE CREA
      ' Unlike the attributes tree, there is no ExpandAll here.
      s_enlazarListas()    ' ENLAZAMOS LOS ATRIBUTOS
    Else
      s_ocultarControles()
    End If
  End Sub

#End Region

#Region "PRIVADO"
  ''' <summary>
  ''' METODO PARA MOSTRAR CONTROLES PARA QUE EL USUARIO REALICE EDICION (GUARDAR ARBOL)
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub s_mostrarControles()
    trv_listas.Visible = True
    bti_aceptar.Visible = True
  End Sub

  ''' <summary>
  ''' ESTE METODO SE INVOCA EN EL LAOD Y SALVE; PARA EVITAR QUE SE CARGE EL TREEVIEW (VACIA O COMPLETA) DEPENDIENDO DEL CONTEXTO MEDIANTE DEL SELECTED.INDEXCHANGED
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub s_ocultarControles()
    trv_listas.Visible = False
    bti_aceptar.Visible = False
  End Sub

  ''' <summary>
  ''' ESTE METODO SE ENCARGA DE CREAR LOS NODOS PADRES DEL TREEVIEW UNA SOLA VEZ, SE USA LA FUNCION DE UN DATATABLE
  ''' PARA OBTENER LOS PADRES DIFERENTES Y GENERAR UN ARREGLO, HASHTABLE O LISTA
  ''' Y DE AHI RECORREMOS EL DT OBTENIENDO LA LISTA DE LOS SECTION DE ATRIBUTOS DISTINTOS Y CREAMOS EL NODO PADRE SIEMPRE Y CUANDO NO EXISTA
  ''' RECORRE TODOS LOS NODOS PADRES Y EXPONDRA EN SU NODO PADRE LOS NODOS HIJOS DEL PADRE
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub s_crearArbol()
    ' The test list does not depend on the list id, so the root is built once and only the ticks
    ' are refreshed.
    If trv_listas.Nodes.Count = 0 Then
      s_crearNodosRaiz()
    End If
  End Sub

  ''' <summary>
  ''' CREAMOS EL NODO RAIZ DE CADA UNO DE LAS SECCIONES DE ATRIBUTOS
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub s_crearNodosRaiz()
    ' There is one root with value "0"; s_enlazarListas reads it as Nodes.Item(0), so it must stay
    ' the first node.
    Dim nodo As New TreeNode("CheckList", "0")
    nodo.SelectAction = TreeNodeSelectAction.Expand 'CUANDO SE HAGA CLICK MIS HIJOS SE EXPANDAN
    nodo.PopulateOnDemand = True  'CREA LOS ATRIBUTOS CUANDO SE HACE POST-PAGEBACK
    nodo.Expand()
    trv_listas.Nodes.Add(nodo)
  End Sub

  ''' <summary>
  ''' CREAMOS LOS NODOS HIJOS DE CADA SECCION: ES DECIR LOS ATRIBUTOS CORRESPONDIENTES
  ''' </summary>
  ''' <param name="p_tnc_nodos"></param>
  ''' <param name="p_int_value"></param>
  ''' <remarks></remarks>
  Private Sub s_crearNodosListas(ByVal p_tnc_nodos As TreeNodeCollection, p_int_value As Integer)
    Dim dt As DataTable
    Dim nodo As TreeNode
    ' No filter is applied: every checklist test is listed. The company decision reads the
    ' multi-company flag of cat_catalogo.equipo.
    dt = samm_datos.cat_pruebaCheckList.f_dttcat_pruebaCheckListes(,, "id,[pruebaCheckList]", IIf(Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.equipo"), web.f_str_empresaActual(), ""))

    For Each dr As DataRow In dt.Rows
      nodo = New TreeNode(CStr(dr.Item("pruebaCheckList")), CStr(dr.Item("id")))
      nodo.SelectAction = TreeNodeSelectAction.None  'EVITAR PADRE CHECKED
      p_tnc_nodos.Add(nodo)
    Next dr
  End Sub


  ''' <summary>
  ''' AQUI RECORREMOS TODOS LOS NODOS PADRES Y HACEMOS CHECKED CON LOS HERMANOS SI YA ESTA DADO DE ALTA POR ESTE DATATABLE
  ''' RECORRE TODOS LOS NODOS PADRES, Y POR CADA UNO DE ELLOS CONTABILIZA SUS HIJOS PARA VALIDAR SI EXISTE EN EL DATATABLE OBTENIDO
  ''' </summary>
  ''' <remarks>ACTUALIZAMOS LOS GRANDES HERMANOS Y SI POR SUERTE EXISTEN SUS PRIMOS SE PASAN A ROJO TAMBIEN</remarks>
  Private Sub s_enlazarListas()
    Dim dtt As DataTable
    dtt = samm_datos.cat_catalogo_equipo_pruebaCheckList.f_dttcat_catalogo_equipo_pruebaCheckListes("active=1 and [id_catalogo.equipo]=" & [a_int_idRegistro],, "[id_pruebaCheckList]", IIf(Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.equipo"), web.f_str_empresaActual(), ""))
    ' The root is filled here if it has not been populated yet, so every test can be marked.
    Dim raiz As TreeNode = trv_listas.Nodes.Item(0)
    If raiz.PopulateOnDemand Then
      raiz.PopulateOnDemand = False
      s_crearNodosListas(raiz.ChildNodes, CInt(raiz.Value))
    End If
    s_actualizarListas(raiz.ChildNodes, dtt)
  End Sub

  Public Sub s_actualizarListas(p_tnc_nodos As TreeNodeCollection, p_dtt As DataTable)
    For Each nodo_padre As TreeNode In p_tnc_nodos
      ' Each tick is cleared first, so ticks from a previously bound list do not remain.
      nodo_padre.Checked = False

      For Each dr As DataRow In p_dtt.Rows
        If nodo_padre.Value = dr.Item("id_pruebaCheckList") Then
          nodo_padre.Checked = True
          Exit For
        End If
      Next dr
    Next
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
    Dim list As New samm_datos.cat_catalogo_equipo_pruebaCheckList(web.f_int_usuarioActual)
    ' Every checked test id is sent with the list id, the current company and the license code.
    list.f_str_actualizarXcatalogo_equipo(f_intV_crearLista, a_int_idRegistro, web.f_str_empresaActual, web.f_str_licencia(True))
  End Sub

  ''' <summary>
  ''' RECORRE EL ARBOL OBTENIENDO LOS NODOS HIJOS MARCADOS; A SU VEZ TOMA EL VALUE DE CADA NODO: E= NO
  ''' </summary>
  ''' <returns>ID'S DE LOS ATRIBUTOS HIJOS CORRESPONDIENTES</returns>
  ''' <remarks></remarks>
  Private Function f_intV_crearLista() As Integer()
    Dim a_int_nodos(0) As Integer
    ' Resizing to UBound - 1 leaves an empty array, so with nothing checked the result has length
    ' 0 rather than Nothing.
    ReDim Preserve a_int_nodos(UBound(a_int_nodos) - 1)

    For Each nodo As TreeNode In trv_listas.CheckedNodes
      ReDim Preserve a_int_nodos(UBound(a_int_nodos) + 1)
      a_int_nodos(UBound(a_int_nodos)) = CInt(nodo.Value)
    Next

    Return a_int_nodos
  End Function
#End Region

End Class
End Namespace
