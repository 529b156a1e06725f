' Sustituto (stand-in) de AjaxControlToolkit: no es la biblioteca original.

''' <summary>
''' Cambia el TextBox destino por un deslizador entre Minimum y Maximum (Steps posiciones si se dan, Decimals
''' decimales). El valor va al TextBox oculto y al control enlazado (BoundControlID), que también lo puede cambiar.
''' </summary>
Public Class SliderExtender
    Inherits ExtenderControlBase

    Public Property Minimum As Double
        Get
            Return CDbl(If(ViewState("Minimum"), 0.0))
        End Get
        Set(ByVal value As Double)
            ViewState("Minimum") = value
        End Set
    End Property

    Public Property Maximum As Double
        Get
            Return CDbl(If(ViewState("Maximum"), 100.0))
        End Get
        Set(ByVal value As Double)
            ViewState("Maximum") = value
        End Set
    End Property

    Public Property Steps As Integer
        Get
            Return CInt(If(ViewState("Steps"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("Steps") = value
        End Set
    End Property

    Public Property Decimals As Integer
        Get
            Return CInt(If(ViewState("Decimals"), 0))
        End Get
        Set(ByVal value As Integer)
            ViewState("Decimals") = value
        End Set
    End Property

    Public Property Length As Integer
        Get
            Return CInt(If(ViewState("Length"), 150))
        End Get
        Set(ByVal value As Integer)
            ViewState("Length") = value
        End Set
    End Property

    Public Property BoundControlID As String
        Get
            Return f_str_propiedad("BoundControlID", "")
        End Get
        Set(ByVal value As String)
            ViewState("BoundControlID") = value
        End Set
    End Property

    Protected Overrides Function f_str_script(ByVal p_ctl_destino As Control) As String
        Dim l_dbl_paso As Double = If(Steps > 1, (Maximum - Minimum) / (Steps - 1), Math.Pow(10, -Decimals))
        ' A native range input takes the place of the toolkit's rail and handle. Orientation, the
        ' rail and handle CSS classes and images, and RaiseChangeOnlyOnMouseUp therefore have no
        ' counterpart.
        Return "var t=document.getElementById(" & f_str_js(p_ctl_destino.ClientID) & ");if(!t||t.__ajxSlider)return;t.__ajxSlider=1;" &
            "var b=document.getElementById(" & f_str_js(f_str_idCliente(BoundControlID)) & "),dec=" & Decimals & ";" &
            "var r=document.createElement('input');r.type='range';r.min=" & f_str_numero(Minimum) & ";r.max=" & f_str_numero(Maximum) & ";r.step=" & f_str_numero(l_dbl_paso) & ";" &
            "r.style.width='" & Length & "px';r.value=t.value!==''?t.value:r.min;t.style.display='none';t.parentNode.insertBefore(r,t.nextSibling);" &
            "function poner(){var v=parseFloat(r.value).toFixed(dec);t.value=v;if(b){if(b.tagName=='INPUT'||b.tagName=='TEXTAREA')b.value=v;else b.innerHTML=v;}}" &
            "function avisar(){var e=document.createEvent('HTMLEvents');e.initEvent('change',true,false);t.dispatchEvent(e);}" &
            "poner();r.addEventListener('input',poner);r.addEventListener('change',function(){poner();avisar();});" &
            "if(b&&b.tagName=='INPUT')b.addEventListener('change',function(){var n=parseFloat(b.value);if(!isNaN(n)){r.value=n;poner();avisar();}});"
    End Function
End Class
