' Sustituto (stand-in) de AjaxControlToolkit: no es la biblioteca original.

''' <summary>Muestra el CheckBox destino como una imagen (marcada / sin marcar) que lo marca y desmarca al pulsarla.</summary>
Public Class ToggleButtonExtender
    Inherits ExtenderControlBase

    ''' <summary>
    ''' A width or height of 0 (unset) is allowed here and leaves the image at its own size, whereas
    ''' in AjaxControlToolkit ImageWidth and ImageHeight are required properties.
    ''' </summary>
    Public Property ImageWidth As Integer
        Get
            Return CInt(If(ViewState("ImageWidth"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("ImageWidth") = value
        End Set
    End Property

    Public Property ImageHeight As Integer
        Get
            Return CInt(If(ViewState("ImageHeight"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("ImageHeight") = value
        End Set
    End Property

    Public Property CheckedImageUrl As String
        Get
            Return f_str_propiedad("CheckedImageUrl", "")
        End Get
        Set(ByVal value As String)
            ViewState("CheckedImageUrl") = value
        End Set
    End Property

    Public Property UncheckedImageUrl As String
        Get
            Return f_str_propiedad("UncheckedImageUrl", "")
        End Get
        Set(ByVal value As String)
            ViewState("UncheckedImageUrl") = value
        End Set
    End Property

    Public Property CheckedImageAlternateText As String
        Get
            Return f_str_propiedad("CheckedImageAlternateText", "")
        End Get
        Set(ByVal value As String)
            ViewState("CheckedImageAlternateText") = value
        End Set
    End Property

    Public Property UncheckedImageAlternateText As String
        Get
            Return f_str_propiedad("UncheckedImageAlternateText", "")
        End Get
        Set(ByVal value As String)
            ViewState("UncheckedImageAlternateText") = value
        End Set
    End Property

    Protected Overrides Function f_str_script(ByVal p_ctl_destino As Control) As String
        ' Sin imágenes el CheckBox se queda como está.
        If CheckedImageUrl = "" AndAlso UncheckedImageUrl = "" Then Return ""
        ' c.click() cambia la marca y dispara los manejadores del CheckBox (AutoPostBack incluido).
        Return "var c=document.getElementById(" & f_str_js(p_ctl_destino.ClientID) & ");if(!c||c.__ajxBoton)return;c.__ajxBoton=1;" &
            "var img=document.createElement('img');img.style.cursor='pointer';" &
            If(ImageWidth > 0, "img.width=" & ImageWidth & ";", "") & If(ImageHeight > 0, "img.height=" & ImageHeight & ";", "") &
            "function pintar(){img.src=c.checked?" & f_str_js(f_str_url(CheckedImageUrl)) & ":" & f_str_js(f_str_url(UncheckedImageUrl)) & ";" &
            "img.alt=img.title=c.checked?" & f_str_js(CheckedImageAlternateText) & ":" & f_str_js(UncheckedImageAlternateText) & ";}" &
            "c.style.display='none';c.parentNode.insertBefore(img,c.nextSibling);pintar();" &
            "img.onclick=function(){if(!c.disabled)c.click();};c.addEventListener('change',pintar);"
    End Function
End Class
