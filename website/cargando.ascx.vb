' Shows the divCargando element on the client and sizes it to the width and height returned by
' getXTotal and getYTotal, through a script that s_ubicarDiv registers; the Init and Load handlers
' do nothing.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Partial Class controles_general_cargando
    Inherits System.Web.UI.UserControl

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Procesa el cambio para poner el control donde empieza el formulario
    ''' </summary>
    Protected Sub s_ubicarDiv()
        ' setTimeout with 0 runs the sizing after the current script block finishes, and the empty
        ' catch swallows any error, leaving the div unchanged.
        Dim str_script As String = "window.setTimeout('u_carg()', 0);function u_carg(){try {document.getElementById('" & divCargando.ClientID & "')" & _
                                   ".style.width=(getXTotal())+'px';document.getElementById('" & divCargando.ClientID & "').style.display='block" & _
                                   "';document.getElementById('" & divCargando.ClientID & "').style.height=" & _
                                   "getYTotal()+'px';} catch (ex) {}}"
        ' Registration uses a fixed key with this control's type, so a second registration with
        ' the same key and type on one page is ignored.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, "divCargScript", str_script, True)
    End Sub

End Class
