''' <summary>
''' <para>UpdatePanel de la grilla (controles/grilla.ascx, upp_grilla): la grilla lo actualiza (Update) cada vez que se enlaza.</para>
''' <para>Dentro de otro UpdatePanel que se refresca en la misma respuesta (la pestaña que se abre en upp_detalle), .NET lo
''' refresca con ese panel. El System.Web.Extensions de Mono 6.8 lo lista además en panelsToRefreshIDs, y el cliente descarta
''' la respuesta si su elemento aún no está en la página ("Could not find UpdatePanel with ID ..."): entonces no se pide por
''' su cuenta y sale dentro del panel que lo contiene.</para>
''' <para>Sin panel que lo contenga ni upp_detalle en el maestro (la ventana de formNuevo), la grilla solo refrescaría su propio
''' panel y no lo que cambia al elegir (la ventana de búsqueda que se oculta, el cuadro con lo elegido): sus envíos van enteros.</para>
''' </summary>
Public Class PanelGrilla
    Inherits System.Web.UI.UpdatePanel

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Dim l_ctl As System.Web.UI.Control = Parent
        While l_ctl IsNot Nothing AndAlso Not TypeOf l_ctl Is System.Web.UI.UpdatePanel
            l_ctl = l_ctl.Parent
        End While
        If l_ctl Is Nothing AndAlso (Page.Master Is Nothing OrElse Page.Master.FindControl("upp_detalle") Is Nothing) Then System.Web.UI.ScriptManager.GetCurrent(Page).RegisterPostBackControl(Me)
    End Sub

    Protected Overrides ReadOnly Property RequiresUpdate As Boolean
        Get
            Dim l_ctl As System.Web.UI.Control = Parent
            While l_ctl IsNot Nothing
                If TypeOf l_ctl Is System.Web.UI.UpdatePanel AndAlso CType(l_ctl, System.Web.UI.UpdatePanel).IsInPartialRendering Then Return False
                l_ctl = l_ctl.Parent
            End While
            Return MyBase.RequiresUpdate
        End Get
    End Property
End Class
