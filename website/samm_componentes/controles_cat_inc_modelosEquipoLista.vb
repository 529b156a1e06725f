' Shows a tree of equipment families with checkable equipment models and saves the checked models
' as the equipment list of the record being bound. s_enlazar builds the top-level families once
' and then checks the models already saved for that record. Subfamilies and models are loaded only
' when a family node is expanded, through the TreeNodePopulate handler. The accept button collects
' every checked node's id and sends the list to the data layer, which replaces the record's
' equipment list. Queries add the current company filter only for multi-company tables.
Imports System.Web.UI.WebControls
Imports Newtonsoft.Json
Imports capadatos
Imports samm_logica
Imports website.samm_web
Imports website.samm_controles

Namespace samm_componentes
Public Class controles_cat_inc_modelosEquipoLista
	Inherits Componente

#Region " Propiedades "

	Protected WithEvents trv_equipos As System.Web.UI.WebControls.TreeView
	Protected WithEvents bti_aceptar As controles.BotonImagen

#End Region

	''' <summary>
	''' A family node's value is its family id. Models are added before subfamilies, so under each
	''' family the checkable models come first.
	''' </summary>
	Protected Sub s_enlazarNodo(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.TreeNodeEventArgs) Handles trv_equipos.TreeNodePopulate
		s_crearNodosEquipo(e.Node.ChildNodes, CType(e.Node.Value, Integer))
		s_crearNodosFamilia(e.Node.ChildNodes, CType(e.Node.Value, Integer))
	End Sub
	Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
		s_guardarArbol()
	End Sub

	Public Overrides Sub s_enlazar(ByVal p_idLista As Integer)
		MyBase.s_enlazar(p_idLista)
		' Kept so that s_enlazarEquipos and s_guardarArbol both use the record being edited. A
		' zero or negative id hides the tree and the button instead of loading data.
		a_int_idRegistro = p_idLista
		If p_idLista > 0 Then
			s_mostrarControles()
			s_crearArbol()
			s_enlazarEquipos()
		Else
			s_ocultarControles()
		End If
	End Sub


#Region " Métodos "


	Private Sub s_mostrarControles()
		trv_equipos.Visible = True
		bti_aceptar.Visible = True
	End Sub
	Private Sub s_ocultarControles()
		trv_equipos.Visible = False
		bti_aceptar.Visible = False
	End Sub
	Private Sub s_crearArbol()
		' The tree is built only while it is empty, so binding again keeps the nodes and check
		' states that are already there.
		If trv_equipos.Nodes.Count = 0 Then
			' Top-level families are the rows whose parent column id_familia is 0. The company
			' argument is empty unless gen_familia is a multi-company table.
			Dim l_dtt_familias As DataTable = samm_datos.gen_familia.f_dttgen_familias("id_familia=0", "", "", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), web.f_str_empresaActual(), ""))
			s_crearNodosRaiz(l_dtt_familias)
		End If
	End Sub

	Private Sub s_crearNodosRaiz(ByVal p_dtt_familias As DataTable)
		For Each l_dtr_registro As DataRow In p_dtt_familias.Rows
			Dim l_tnd_nodo As New TreeNode(l_dtr_registro("familia"), l_dtr_registro("id"))
			' Family nodes expand when clicked and fill their children only on demand, through
			' s_enlazarNodo.
			l_tnd_nodo.SelectAction = TreeNodeSelectAction.Expand
			l_tnd_nodo.PopulateOnDemand = True
			l_tnd_nodo.Expand()
			trv_equipos.Nodes.Add(l_tnd_nodo)
		Next
	End Sub
	''' <summary>
	''' Loads the direct subfamilies of family p_int_value, meaning rows whose id_familia equals it,
	''' as more expandable, lazily filled nodes.
	''' </summary>
	Private Sub s_crearNodosFamilia(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer)
		Dim l_dtt_nodos As DataTable = samm_datos.gen_familia.f_dttgen_familias("id_familia=" & p_int_value, "", "id,familia", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("gen_familia"), web.f_str_empresaActual(), ""))
		For Each l_dtr_registro As DataRow In l_dtt_nodos.Rows
			Dim l_tnd_nodo As New TreeNode(l_dtr_registro("familia"), l_dtr_registro("id"))
			l_tnd_nodo.SelectAction = TreeNodeSelectAction.Expand
			l_tnd_nodo.PopulateOnDemand = True
			l_tnd_nodo.Expand()
			p_tnc_nodos.Add(l_tnd_nodo)
		Next
	End Sub
	Private Sub s_crearNodosEquipo(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_int_value As Integer)
		Dim l_dtt_nodos As DataTable = samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("cat_catalogo_equipo_id_familia=" & p_int_value, "", "id,[catalogo.equipo]", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_catalogo.equipo"), web.f_str_empresaActual(), ""))
		For Each l_dtr_registro As DataRow In l_dtt_nodos.Rows
			Dim l_tnd_nodo As New TreeNode(l_dtr_registro("catalogo.equipo"), l_dtr_registro("id"))
			' Model leaves are the only nodes given a checkbox, and clicking their text does
			' nothing.
			l_tnd_nodo.SelectAction = TreeNodeSelectAction.None
			l_tnd_nodo.ShowCheckBox = True
			p_tnc_nodos.Add(l_tnd_nodo)
		Next
	End Sub
	Private Sub s_enlazarEquipos()
		' Reads the active model rows for this record. Only the model id column is needed to match
		' against node values.
		Dim l_dtt_equipos As DataTable = samm_datos.cat_catalogo_equipo_pruebaCheckList.f_dttcat_catalogo_equipo_pruebaCheckListes("active=1 and id_pruebaCheckList=" & a_int_idRegistro, "", "[id_catalogo.equipo]", IIf(samm_logica.Aplicacion.f_bol_tablaMultiempresa("cat_pruebaCheckList"), web.f_str_empresaActual(), ""))
		s_actualizarEquipos(trv_equipos.Nodes, l_dtt_equipos)
	End Sub

	''' <summary>
	''' Walks the whole tree depth-first. Each node is unchecked first and then checked only if its
	''' value matches a saved model id and its checkbox is shown. Family nodes never get a checkbox,
	''' so they stay unchecked.
	''' </summary>
	Public Sub s_actualizarEquipos(ByVal p_tnc_nodos As TreeNodeCollection, ByVal p_dtt As DataTable)
		For Each l_nod_nodo As TreeNode In p_tnc_nodos
			l_nod_nodo.Checked = False
			For Each l_dtr_equipo As DataRow In p_dtt.Rows
				If l_nod_nodo.Value = l_dtr_equipo("id_catalogo.equipo") And l_nod_nodo.ShowCheckBox.HasValue Then
					If Not l_nod_nodo.ShowCheckBox.Value Then
						Exit For
					End If
					l_nod_nodo.Checked = True
					Exit For
				End If
			Next
			' Recursion reaches only children that already exist in the tree. Nodes that have not
			' been filled yet are not touched.
			s_actualizarEquipos(l_nod_nodo.ChildNodes, p_dtt)
		Next
	End Sub

	Private Sub s_guardarArbol()
		Dim l_obj_reemplazos As New samm_datos.cat_catalogo_equipo_pruebaCheckList(web.f_int_usuarioActual)
		' The data layer receives the complete list of checked model ids for this record.
		l_obj_reemplazos.f_str_actualizarXpruebaCheckList(f_intV_crearLista, a_int_idRegistro, web.f_str_empresaActual, web.f_str_licencia(True))
	End Sub

	Private Function f_intV_crearLista() As Integer()
		' A one-element array shrunk to upper bound -1 is an empty array. If no node is checked,
		' an empty list is returned.
		Dim l_int_equipos(0) As Integer
		ReDim Preserve l_int_equipos(UBound(l_int_equipos) - 1)
		For Each n As TreeNode In trv_equipos.CheckedNodes
			' The array grows by one for each checked node. For example, checked nodes with values
			' 4 and 9 give {4, 9}.
			ReDim Preserve l_int_equipos(UBound(l_int_equipos) + 1)
			l_int_equipos(UBound(l_int_equipos)) = CType(n.Value, Integer)
		Next
		Return l_int_equipos
	End Function

#End Region

End Class

End Namespace
