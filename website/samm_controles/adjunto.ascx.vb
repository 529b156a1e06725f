' Attachment user control whose document id, table name and table value are kept in ViewState so
' they survive postbacks; s_enlazar is overridable and here only assigns a default ID.
Imports capadatos
Imports logica.ClasesPersonalizadas
Imports samm_logica
Namespace samm_controles
Public Class adjunto
    Inherits System.Web.UI.UserControl
    'Control con las funciones y métodos para Adjuntar Archivos
    Public Property int_id_documento() As Integer
        Get
            ' Returns 0 before the value is first set, since Nothing converts to 0.
            Return ViewState("int_id_documento")
        End Get
        Set(ByVal p_int_id_dcto As Integer)
            ViewState("int_id_documento") = p_int_id_dcto
        End Set
    End Property

    Public Property str_nombre_tabla() As String
        Get
            Return ViewState("str_nombre_tabla")
        End Get
        Set(ByVal p_str_nombre_tabla As String)
            ViewState("str_nombre_tabla") = p_str_nombre_tabla
        End Set
    End Property

    Public Property str_tabla() As String
        Get
            Return ViewState("str_tabla")
        End Get
        Set(ByVal p_str_tabla As String)
            ViewState("str_tabla") = p_str_tabla
        End Set
    End Property

    Public Overridable Sub s_enlazar(ByVal p_id As Integer)
        'Para cada caso modificar este método con los controles que corresponda.
        If (ID Is Nothing) Then
            ID = Me.GetType().ToString
            If ID.Contains(".") Then
                ID = ID.Split(".")(1)
            End If
            ID = ID.Substring(0, ID.Length - 5)  'elimina _ascx
        End If
    End Sub

End Class
End Namespace
