' Sustituto (stand-in) de AjaxControlToolkit: no es la biblioteca original.

''' <summary>
''' Pliega y despliega el panel destino al pulsar los controles de plegar / desplegar (el mismo control alterna),
''' cambiando el texto de una etiqueta y la imagen de un control. El estado viaja en un campo oculto y sobrevive
''' a los postbacks; lo que el código asigne a Collapsed después de Init manda.
''' </summary>
Public Class CollapsiblePanelExtender
    Inherits ExtenderControlBase

    Private m_bol_plegado As Boolean

    Public Property Collapsed As Boolean
        Get
            Return m_bol_plegado
        End Get
        Set(ByVal value As Boolean)
            m_bol_plegado = value
        End Set
    End Property

    Public Property CollapseControlID As String
        Get
            Return f_str_propiedad("CollapseControlID", "")
        End Get
        Set(ByVal value As String)
            ViewState("CollapseControlID") = value
        End Set
    End Property

    Public Property ExpandControlID As String
        Get
            Return f_str_propiedad("ExpandControlID", "")
        End Get
        Set(ByVal value As String)
            ViewState("ExpandControlID") = value
        End Set
    End Property

    Public Property TextLabelID As String
        Get
            Return f_str_propiedad("TextLabelID", "")
        End Get
        Set(ByVal value As String)
            ViewState("TextLabelID") = value
        End Set
    End Property

    Public Property CollapsedText As String
        Get
            Return f_str_propiedad("CollapsedText", "")
        End Get
        Set(ByVal value As String)
            ViewState("CollapsedText") = value
        End Set
    End Property

    Public Property ExpandedText As String
        Get
            Return f_str_propiedad("ExpandedText", "")
        End Get
        Set(ByVal value As String)
            ViewState("ExpandedText") = value
        End Set
    End Property

    Public Property ImageControlID As String
        Get
            Return f_str_propiedad("ImageControlID", "")
        End Get
        Set(ByVal value As String)
            ViewState("ImageControlID") = value
        End Set
    End Property

    Public Property CollapsedImage As String
        Get
            Return f_str_propiedad("CollapsedImage", "")
        End Get
        Set(ByVal value As String)
            ViewState("CollapsedImage") = value
        End Set
    End Property

    Public Property ExpandedImage As String
        Get
            Return f_str_propiedad("ExpandedImage", "")
        End Get
        Set(ByVal value As String)
            ViewState("ExpandedImage") = value
        End Set
    End Property

    ''' <summary>Si es True, pulsar los controles de plegar / desplegar no hace postback.</summary>
    Public Property SuppressPostBack As Boolean
        Get
            Return CBool(If(ViewState("SuppressPostBack"), False))
        End Get
        Set(ByVal value As Boolean)
            ViewState("SuppressPostBack") = value
        End Set
    End Property

    Private ReadOnly Property a_str_campoEstado As String
        Get
            Return ClientID & "_ClientState"
        End Get
    End Property

    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)
        ' En un postback el estado es el que dejó el cliente.
        If Page IsNot Nothing AndAlso Page.IsPostBack Then
            Dim l_str_estado As String = Page.Request.Form(a_str_campoEstado)
            If l_str_estado = "true" Then m_bol_plegado = True
            If l_str_estado = "false" Then m_bol_plegado = False
        End If
    End Sub

    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        If Enabled Then
            If ScriptManager.GetCurrent(Page) Is Nothing Then
                Page.ClientScript.RegisterHiddenField(a_str_campoEstado, If(Collapsed, "true", "false"))
            Else
                ScriptManager.RegisterHiddenField(Me, a_str_campoEstado, If(Collapsed, "true", "false"))
            End If
        End If
        MyBase.OnPreRender(e)
    End Sub

    Protected Overrides Function f_str_script(ByVal p_ctl_destino As Control) As String
        ' Collapsing only sets display to none on the panel at once. The toolkit animates the
        ' panel's height or width down to CollapsedSize. ExpandDirection, CollapsedSize,
        ' ExpandedSize, AutoCollapse, AutoExpand and ScrollContents have no counterpart here.
        Return "var p=document.getElementById(" & f_str_js(p_ctl_destino.ClientID) & "),h=document.getElementById(" & f_str_js(a_str_campoEstado) & ");if(!p||!h)return;" &
            "var lbl=document.getElementById(" & f_str_js(f_str_idCliente(TextLabelID)) & "),img=document.getElementById(" & f_str_js(f_str_idCliente(ImageControlID)) & ");" &
            "h.value=" & f_str_js(If(Collapsed, "true", "false")) & ";" &
            "function poner(col){h.value=col?'true':'false';p.style.display=col?'none':'';" &
            "if(lbl)lbl.innerHTML=col?" & f_str_js(CollapsedText) & ":" & f_str_js(ExpandedText) & ";" &
            "var u=col?" & f_str_js(f_str_url(CollapsedImage)) & ":" & f_str_js(f_str_url(ExpandedImage)) & ";if(img&&u)img.src=u;}" &
            "poner(h.value=='true');" &
            "var ic=" & f_str_js(f_str_idCliente(CollapseControlID)) & ",ie=" & f_str_js(f_str_idCliente(ExpandControlID)) & ",sp=" & If(SuppressPostBack, "1", "0") & ";" &
            "function enlazar(id,acc){var b=id&&document.getElementById(id);if(!b)return;" &
            "b.__ajxPanel=function(e){poner(acc<0?h.value!='true':acc==1);if(sp)e.preventDefault();};" &
            "if(b.__ajxEnlazado)return;b.__ajxEnlazado=1;b.addEventListener('click',function(e){b.__ajxPanel(e);});}" &
            "if(ic==ie)enlazar(ic,-1);else{enlazar(ic,1);enlazar(ie,0);}"
    End Function
End Class
