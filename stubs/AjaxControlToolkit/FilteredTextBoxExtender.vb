' Sustituto (stand-in) de AjaxControlToolkit: no es la biblioteca original.

<Flags()>
Public Enum FilterTypes
    Custom = 1
    Numbers = 2
    UppercaseLetters = 4
    LowercaseLetters = 8
End Enum

Public Enum FilterModes
    ValidChars = 1
    InvalidChars = 2
End Enum

''' <summary>Deja escribir en el TextBox destino solo los caracteres que el filtro admite (también al pegar); un filtro
''' sin tipo ni caracteres (el marcado que no los da) no filtra.</summary>
Public Class FilteredTextBoxExtender
    Inherits ExtenderControlBase

    Public Property FilterType As FilterTypes
        Get
            Return CType(If(ViewState("FilterType"), FilterTypes.Custom), FilterTypes)
        End Get
        Set(ByVal value As FilterTypes)
            ViewState("FilterType") = value
        End Set
    End Property

    Public Property FilterMode As FilterModes
        Get
            Return CType(If(ViewState("FilterMode"), FilterModes.ValidChars), FilterModes)
        End Get
        Set(ByVal value As FilterModes)
            ViewState("FilterMode") = value
        End Set
    End Property

    Public Property ValidChars As String
        Get
            Return f_str_propiedad("ValidChars", "")
        End Get
        Set(ByVal value As String)
            ViewState("ValidChars") = value
        End Set
    End Property

    Public Property InvalidChars As String
        Get
            Return f_str_propiedad("InvalidChars", "")
        End Get
        Set(ByVal value As String)
            ViewState("InvalidChars") = value
        End Set
    End Property

    Protected Overrides Function f_str_script(ByVal p_ctl_destino As Control) As String
        Return "var t=document.getElementById(" & f_str_js(p_ctl_destino.ClientID) & ");if(!t||t.__ajxFiltro)return;t.__ajxFiltro=1;" &
            "var tipo=" & CInt(FilterType) & ",inv=" & If(FilterMode = FilterModes.InvalidChars, "1", "0") &
            ",v=" & f_str_js(ValidChars) & ",x=" & f_str_js(InvalidChars) & ";" &
            "function ok(c){if(inv)return x.indexOf(c)<0;if(tipo==1&&!v)return true;" &
            "return ((tipo&2)&&c>='0'&&c<='9')||((tipo&4)&&c>='A'&&c<='Z')||((tipo&8)&&c>='a'&&c<='z')||((tipo&1)&&v.indexOf(c)>=0);}" &
            "t.addEventListener('keypress',function(e){var c=e.key;if(e.ctrlKey||e.altKey||e.metaKey||!c||c.length!=1)return;if(!ok(c))e.preventDefault();});" &
            "t.addEventListener('input',function(){var s='',a=t.value;for(var i=0;i<a.length;i++)if(ok(a.charAt(i)))s+=a.charAt(i);if(s!==a)t.value=s;});"
    End Function
End Class
