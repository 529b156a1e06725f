' Builds the checkbox for one cell of a GridView column, as an ITemplate. InstantiateIn only
' places an empty Control with a DataBinding handler. When the row data-binds, BindControl reads
' the row's DataRowView and adds a CheckBox named from the row's "id" and this column's number.
' The checkbox may carry a tooltip taken from a column named "tooltip" plus that number.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_controles
    Public Class checkboxGrilla
        Inherits System.Web.UI.UserControl
        Implements ITemplate

        ''' <summary>
        ''' Column number, used both in each checkbox ID and in the name of the tooltip column.
        ''' </summary>
        Private a_int_idColumna As Integer
        Sub New(ByVal p_int_idColumna As Integer)
            a_int_idColumna = p_int_idColumna
        End Sub
        Public Overridable Sub InstantiateIn(ByVal container As Control) Implements ITemplate.InstantiateIn
            Dim l As New Control
            AddHandler l.DataBinding, AddressOf BindControl
            container.Controls.Add(l)
        End Sub

        Public Sub BindControl(ByVal sender As Object, ByVal e As System.EventArgs)

            Dim l As Control = CType(sender, Control)
            Dim tooltipFila As String = ""
            If TypeOf l.NamingContainer Is GridViewRow Then
                ' The tooltip is read only when the bound table has that column, e.g. "tooltip3"
                ' for column 3; otherwise, or when the value is Nothing or DBNull, it stays empty.
                If CType(CType(l.NamingContainer, GridViewRow).DataItem, System.Data.DataRowView).Row.Table.Columns.Contains("tooltip" & a_int_idColumna.ToString) Then
                    If CType(l.NamingContainer, GridViewRow).DataItem("tooltip" & a_int_idColumna.ToString) IsNot Nothing AndAlso CType(l.NamingContainer, GridViewRow).DataItem("tooltip" & a_int_idColumna.ToString) IsNot DBNull.Value Then
                        tooltipFila = CType(l.NamingContainer, GridViewRow).DataItem("tooltip" & a_int_idColumna.ToString)
                    End If
                End If
            End If
            ' Requires a GridViewRow naming container whose data item has an "id" column; row id 7
            ' in column 3 gives checkbox ID "7-3".
            l.Controls.Add(f_newCheck(CType(l.NamingContainer, GridViewRow).DataItem("id"), tooltipFila))
        End Sub
        Public Function f_newCheck(ByVal p_int_idFila As Integer, ByVal p_str_toolTip As String) As CheckBox
            Return New CheckBox With {.ID = p_int_idFila & "-" & a_int_idColumna, .ToolTip = p_str_toolTip, .Checked = False}

        End Function
    End Class
End Namespace
