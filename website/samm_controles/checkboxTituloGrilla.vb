' Header template for a checkbox column. InstantiateIn places an empty Control; when it
' data-binds, BindControl fills it with the header text as a Label, a line break and an unchecked
' CheckBox whose ID is built from that same header text.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace samm_controles
    Public Class checkboxTituloGrilla
        Inherits System.Web.UI.UserControl
        Implements ITemplate

        ''' <summary>
        ''' Header text, shown in the label and also used to form the checkbox ID.
        ''' </summary>
        Private a_str_headColumna As String
        Sub New(ByVal p_str_hdColumna As String)
            a_str_headColumna = p_str_hdColumna
        End Sub
        Public Overridable Sub InstantiateIn(ByVal container As Control) Implements ITemplate.InstantiateIn
            Dim l As New Control()
            AddHandler l.DataBinding, AddressOf BindControl
            container.Controls.Add(l)
        End Sub

        Public Sub BindControl(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim l As Control = CType(sender, Control)
            Dim tooltipFila As String = ""
            l.Controls.Add(f_newLbl(a_str_headColumna))
            l.Controls.Add(New LiteralControl("<br/>"))
            l.Controls.Add(f_newCheck(a_str_headColumna, tooltipFila))
        End Sub
        Function f_newLbl(ByVal p_texto As String) As Label
            Return New Label With {.Text = p_texto}
        End Function
        Function f_newCheck(ByVal p_texto As String, ByVal p_str_toolTip As String) As CheckBox
            Dim nuevoCheck As New CheckBox
            Dim nuevaEtiqueta As New Label
            ' A header "Activo" gives ID "chb_seleccionar_Activo", so header texts must differ
            ' between columns sharing a naming container for the IDs to stay unique.
            nuevoCheck.ID = "chb_seleccionar_" & a_str_headColumna
            nuevoCheck.Checked = False
            Return nuevoCheck
        End Function
    End Class
End Namespace
