' Lists the menu modules as numbered checkboxes and, on accept, shows an integer in which bit i is
' set when the i-th listed module is checked. s_establecerParametro must run first, because it
' binds the list that the click handler reads.
Option Explicit On

Imports website.samm_web

Namespace samm_componentes

  Partial Class controles_gui_pop_calculoModulos
    Inherits Componente

    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
      MyBase.s_establecerParametro(p_str)

      Dim l_dttmodulos As DataTable = capadatos.samm_datos.gui_funcionalidad.f_dttgui_funcionalidades("id_funcionalidad=0 and esmenu=1", "", "funcionalidad", web.f_str_empresaActual("gui_funcionalidad"))

      Dim i As Integer = 1
      Dim l_drwRow As DataRow

      For Each l_drwRow In l_dttmodulos.Rows
        ' Numbering starts at 1 while bit positions start at 0, so the module shown as "3." maps
        ' to bit 2.
        l_drwRow("funcionalidad") = i & ". " & l_drwRow("funcionalidad")
        i = i + 1
      Next

      chek_modulos.DataSource = l_dttmodulos
      chek_modulos.DataTextField = "funcionalidad"
      chek_modulos.DataBind()

      Label1.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas_lic", "tituloModulos")

    End Sub

    Protected Sub ibtAceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibtAceptar.Click

      Dim l_str_arrayvalues(10) As String
      Dim l_int_valorModulo As Integer = 0

      For i = 0 To chek_modulos.Items.Count - 1
        If (chek_modulos.Items(i).Selected) Then
          l_str_arrayvalues(i) = "1"
          ' Example: checking the first and third modules adds 2^0 + 2^2, giving 5.
          Dim cantidad As Integer = 2 ^ i
          l_int_valorModulo = l_int_valorModulo + cantidad
        Else
          l_str_arrayvalues(i) = "0"
        End If

      Next

      Me.lbl_valor.Text = l_int_valorModulo

    End Sub


  End Class
End Namespace
