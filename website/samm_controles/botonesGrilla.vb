' A GridView column template that shows each cell as a button, labeled with the row's value from
' one data column formatted with m_str_formato. InstantiateIn places an empty control in each cell
' and hooks that control's DataBinding event. On binding, BindControl reads the row's data item
' and adds the button built by f_newButton. Clicking the button posts back a Select command for
' that row.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_controles
Public Class botonesGrilla : Inherits DataControlField : Implements ITemplate
    Dim m_str_columna As String
    Dim m_str_formato As String

    Protected Overrides Function CreateField() As DataControlField
        Return Nothing
    End Function

    Public Sub New(ByVal p_str_columna As String, ByVal p_str_formato As String)
        m_str_columna = p_str_columna
        m_str_formato = p_str_formato
    End Sub

    Public Sub InstantiateIn(ByVal container As Control) Implements ITemplate.InstantiateIn
        Dim t_control As New Control
        AddHandler t_control.DataBinding, AddressOf Me.BindControl
        container.Controls.Add(t_control)
    End Sub

    Public Sub BindControl(ByVal sender As Object, ByVal e As EventArgs)
        Dim t_control As Control = sender
        Dim t_gr_Row As GridViewRow = t_control.NamingContainer
        Dim p As Page = CType(t_gr_Row.NamingContainer, GridView).Page
        ' A DBNull value is passed as empty text, so the button shows the format string with an
        ' empty argument.
        If t_gr_Row.DataItem(m_str_columna).GetType().ToString = "System.DBNull" Then
            t_control.Controls.Add(f_newButton("", t_gr_Row.DataItemIndex, CType(t_gr_Row.NamingContainer, GridView).SelectedIndex, p.ClientScript, CType(t_gr_Row.NamingContainer, GridView)))
        Else
            t_control.Controls.Add(f_newButton(t_gr_Row.DataItem(m_str_columna), t_gr_Row.DataItemIndex, CType(t_gr_Row.NamingContainer, GridView).SelectedIndex, p.ClientScript, CType(t_gr_Row.NamingContainer, GridView)))
        End If
    End Sub

    Public Function f_newButton(ByVal p_str_textoBoton As Object, ByVal p_int_index As Integer, ByVal p_int_indexSeleccionado As Integer, ByVal p_cs As ClientScriptManager, ByVal p_gr As GridView) As Button
        Dim t_str_boton As New Button
        t_str_boton.Text = String.Format(m_str_formato, p_str_textoBoton)
        t_str_boton.ToolTip = f_str_establecerToolTip(t_str_boton.Text)
        ' The ID joins value, row index and column name; value "ABC" on row 3 of column "codigo"
        ' gives "ABC3codigo".
        t_str_boton.ID = p_str_textoBoton & p_int_index & m_str_columna
        t_str_boton.CausesValidation = False
        ' A click posts back to the grid with argument "Select$<index>", the same argument the
        ' grid's own select command uses.
        t_str_boton.Attributes("OnClick") = p_cs.GetPostBackClientHyperlink(p_gr, "Select$" & p_int_index)
        ' The selected row's style takes precedence; other rows alternate, with even indexes
        ' getting gri_item and odd ones gri_itemAlterno.
        If p_int_index = p_int_indexSeleccionado Then
            t_str_boton.CssClass = "gri_itemSeleccionado"
        ElseIf p_int_index Mod 2 = 0 Then
            t_str_boton.CssClass = "gri_item"
        Else
            t_str_boton.CssClass = "gri_itemAlterno"
        End If
        t_str_boton.Width = New Unit(20, UnitType.Ex)
        t_str_boton.BorderWidth = New Unit(0, UnitType.Pixel)
        Return t_str_boton
    End Function

    Private Function f_str_establecerToolTip(ByVal p_str_textoBoton As String) As String
        ' Text longer than 20 characters is repeated as the tooltip; shorter text gets none.
        If p_str_textoBoton.Length > 20 Then
            Return p_str_textoBoton
        Else
            Return ""
        End If
    End Function

End Class
End Namespace
