' Tab strip control. Tab links are found by the ID "lnk_" plus a tab name, and their cells by
' "td_lnk_" plus the same name; s_crearTab builds those cells. A "Tab" command bubbling up from a
' link sets a_str_tabActivo to the command argument. That setter restyles the old and new tabs,
' saves the name in ViewState, and then the Tab event is raised.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace samm_controles
    Public Class tabs
        Inherits System.Web.UI.UserControl

        Public Property a_str_tabActivo() As String
            Get
                Return Me.ViewState("a_str_tabActivo")
            End Get
            Set(ByVal value As String)
                ' An empty value selects the tab named after the current page: the path
                ' "/ventas/clientes.aspx" gives "clientes", with ".aspx" matched
                ' case-insensitively.
                If value = "" Then
                    value = Split(Request.Path.Split("/")(Request.Path.Split("/").Length - 1), ".aspx", -1, CompareMethod.Text)(0)
                End If
                ' Must run before the ViewState write, because s_establecerTabSeleccionado reads
                ' a_str_tabActivo to find the previous tab to restore.
                s_establecerTabSeleccionado(value)
                Me.ViewState("a_str_tabActivo") = value
            End Set
        End Property
        Public Property a_str_parametrosLink() As String
            Get
                Return Me.ViewState("a_str_parametrosLink")
            End Get
            Set(ByVal value As String)
                Me.ViewState("a_str_parametrosLink") = value
            End Set
        End Property


        Public Event Tab As EventHandler

        ''' <summary>
        ''' Returning True stops a "Tab" command from bubbling further up the page; any other event
        ''' returns False and keeps bubbling.
        ''' </summary>
        Protected Overrides Function OnBubbleEvent(ByVal source As Object, ByVal e As EventArgs) As Boolean
            Dim burbujaCancelada As Boolean = False
            If TypeOf (e) Is CommandEventArgs Then
                Dim a_cea_comando As CommandEventArgs = CType(e, CommandEventArgs)
                Select Case a_cea_comando.CommandName
                    Case "Tab"
                        OnTab(a_cea_comando)
                        burbujaCancelada = True
                End Select
            End If
            Return burbujaCancelada
        End Function

        Protected Overridable Sub OnTab(ByVal e As EventArgs)
            If TypeOf e Is CommandEventArgs Then
                Dim a_cea_comando As CommandEventArgs = CType(e, CommandEventArgs)
                ' CommandArgument is taken as the tab name, so a link's argument must match the
                ' suffix of its "lnk_" and "td_lnk_" IDs.
                Me.a_str_tabActivo = a_cea_comando.CommandArgument
            End If
            RaiseEvent Tab(Me, e)

        End Sub


        Public Overridable Sub s_enlazar()


        End Sub


        ''' <summary>
        ''' Appends two cells to the table's first row, which must already exist: the link cell
        ''' "td_lnk_" plus the command and a right-hand cell "td_der_" plus the command. When both a
        ''' LinkButton and a HyperLink are passed, only the LinkButton is placed.
        ''' </summary>
        Protected Sub s_crearTab(ByVal p_tblTabs As HtmlControls.HtmlTable, ByVal p_str_comand As String, Optional ByVal p_lnk_tab1 As LinkButton = Nothing, Optional ByVal p_hpr_tab1 As HyperLink = Nothing)
            Dim a_str_classCell As String

            If p_hpr_tab1 IsNot Nothing Then
                a_str_classCell = p_hpr_tab1.CssClass
            End If
            If p_lnk_tab1 IsNot Nothing Then
                a_str_classCell = p_lnk_tab1.CssClass
            End If

            Dim tc As New HtmlControls.HtmlTableCell()
            tc.Attributes("class") = "lnk_tab"
            tc.ID = "td_lnk_" & p_str_comand

            Dim tc2 As New HtmlControls.HtmlTableCell()

            ' Disabled links get "lnk_tab_inhabilitado"; s_establecerTabSeleccionado later
            ' restyles only the previous and the new tab.
            If p_lnk_tab1 IsNot Nothing Then
                If p_lnk_tab1.Enabled Then
                    p_lnk_tab1.CssClass = "lnk_tab"
                Else
                    p_lnk_tab1.CssClass = "lnk_tab_inhabilitado"
                End If
                tc.Controls.Add(p_lnk_tab1)
            ElseIf p_hpr_tab1 IsNot Nothing Then
                If p_hpr_tab1.Enabled Then
                    p_hpr_tab1.CssClass = "lnk_tab"
                Else
                    p_hpr_tab1.CssClass = "lnk_tab_inhabilitado"
                End If
                tc.Controls.Add(p_hpr_tab1)
            End If
            p_tblTabs.Rows(0).Controls.Add(tc)

            tc2.ID = "td_der_" & p_str_comand
            tc2.Attributes("class") = "tdTabDerecha"
            p_tblTabs.Rows(0).Controls.Add(tc2)

        End Sub
        ''' <summary>
        ''' Restores the previous tab to an enabled "lnk_tab" link unless its class is "invisible",
        ''' so hidden tabs stay hidden. It then disables the new tab and marks both the link and its
        ''' cell "lnk_tab_seleccionado".
        ''' </summary>
        Private Sub s_establecerTabSeleccionado(ByVal p_str_tabActivo As String)
            Dim a_bol_habiaTabs As Boolean = False
            If Me.FindControl("lnk_" & a_str_tabActivo) IsNot Nothing And a_str_tabActivo <> "" Then
                If TypeOf Me.FindControl("lnk_" & a_str_tabActivo) Is HyperLink Then
                    a_bol_habiaTabs = CType(Me.FindControl("lnk_" & a_str_tabActivo), HyperLink).CssClass <> "invisible"

                    If a_bol_habiaTabs Then
                        CType(Me.FindControl("lnk_" & a_str_tabActivo), HyperLink).Enabled = True
                        CType(Me.FindControl("lnk_" & a_str_tabActivo), HyperLink).CssClass = "lnk_tab"
                    End If
                ElseIf TypeOf Me.FindControl("lnk_" & a_str_tabActivo) Is LinkButton Then
                    a_bol_habiaTabs = CType(Me.FindControl("lnk_" & a_str_tabActivo), LinkButton).CssClass <> "invisible"

                    If a_bol_habiaTabs Then
                        CType(Me.FindControl("lnk_" & a_str_tabActivo), LinkButton).Enabled = True
                        CType(Me.FindControl("lnk_" & a_str_tabActivo), LinkButton).CssClass = "lnk_tab"
                    End If
                End If

                If a_bol_habiaTabs Then
                    ' The matching "td_lnk_" cell must exist, because its attributes are set
                    ' without a null check.
                    CType(Me.FindControl("td_lnk_" & a_str_tabActivo), HtmlTableCell).Attributes("class") = "lnk_tab"
                End If
            End If

            If Me.FindControl("lnk_" & p_str_tabActivo) IsNot Nothing Then

                If TypeOf Me.FindControl("lnk_" & p_str_tabActivo) Is HyperLink Then
                    CType(Me.FindControl("lnk_" & p_str_tabActivo), HyperLink).Enabled = False
                    CType(Me.FindControl("lnk_" & p_str_tabActivo), HyperLink).CssClass = "lnk_tab_seleccionado"
                ElseIf TypeOf Me.FindControl("lnk_" & p_str_tabActivo) Is LinkButton Then
                    CType(Me.FindControl("lnk_" & p_str_tabActivo), LinkButton).Enabled = False
                    CType(Me.FindControl("lnk_" & p_str_tabActivo), LinkButton).CssClass = "lnk_tab_seleccionado"
                End If

                If a_bol_habiaTabs Then
                    CType(Me.FindControl("td_lnk_" & a_str_tabActivo), HtmlTableCell).Attributes("class") = "lnk_tab"
                End If

                CType(Me.FindControl("td_lnk_" & p_str_tabActivo), HtmlTableCell).Attributes("class") = "lnk_tab_seleccionado"
            End If

        End Sub
    End Class
End Namespace
