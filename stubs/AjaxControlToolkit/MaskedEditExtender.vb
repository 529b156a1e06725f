' Sustituto (stand-in) de AjaxControlToolkit: no es la biblioteca original.

Public Enum MaskedEditType
    None = 0
    [Date] = 1
    Number = 2
    Time = 3
    DateTime = 4
End Enum

''' <summary>
''' Da forma al texto del TextBox destino según la máscara mientras se escribe: 9 dígito, L letra, A letra o dígito,
''' ? cualquier carácter; lo demás es literal y se pone solo.
''' </summary>
Public Class MaskedEditExtender
    Inherits ExtenderControlBase

    Public Property Mask As String
        Get
            Return f_str_propiedad("Mask", "")
        End Get
        Set(ByVal value As String)
            ViewState("Mask") = value
        End Set
    End Property

    Public Property MaskType As MaskedEditType
        Get
            Return CType(If(ViewState("MaskType"), MaskedEditType.None), MaskedEditType)
        End Get
        Set(ByVal value As MaskedEditType)
            ViewState("MaskType") = value
        End Set
    End Property

    ''' <summary>Al salir del TextBox, si solo quedan literales de la máscara, lo deja vacío.</summary>
    Public Property ClearMaskOnLostFocus As Boolean
        Get
            Return CBool(If(ViewState("ClearMaskOnLostFocus"), True))
        End Get
        Set(ByVal value As Boolean)
            ViewState("ClearMaskOnLostFocus") = value
        End Set
    End Property

    ''' <summary>Expresión regular que cumple un texto completo con la máscara.</summary>
    Friend Shared Function f_str_expresion(ByVal p_str_mascara As String) As String
        ' Only 9, L, A and ? act as mask characters here, and A admits a letter or a digit. The
        ' toolkit's mask also has $, C and N and the {n} repeat, and its A takes a letter or a
        ' custom character.
        Dim l_sb As New StringBuilder("^")
        For Each l_chr As Char In p_str_mascara
            Select Case l_chr
                Case "9"c : l_sb.Append("[0-9]")
                Case "L"c : l_sb.Append("[A-Za-z]")
                Case "A"c : l_sb.Append("[A-Za-z0-9]")
                Case "?"c : l_sb.Append(".")
                Case Else : l_sb.Append(Regex.Escape(l_chr.ToString()))
            End Select
        Next
        Return l_sb.Append("$").ToString()
    End Function

    Protected Overrides Function f_str_script(ByVal p_ctl_destino As Control) As String
        ' Positions not yet typed are simply left out of the text. The toolkit shows them filled
        ' with its PromptCharacter, an underscore by default, which this stub does not offer.
        Return "var t=document.getElementById(" & f_str_js(p_ctl_destino.ClientID) & ");if(!t||t.__ajxMascara)return;t.__ajxMascara=1;" &
            "var m=" & f_str_js(Mask) & ",lim=" & If(ClearMaskOnLostFocus, "1", "0") & ";if(!m)return;t.maxLength=m.length;" &
            "function ok(c,k){return c=='9'?/[0-9]/.test(k):c=='L'?/[A-Za-z]/.test(k):c=='A'?/[A-Za-z0-9]/.test(k):true;}" &
            "function formar(v){var s='',i=0;for(var j=0;j<m.length&&i<v.length;j++){var c=m.charAt(j);" &
            "if('9LA?'.indexOf(c)<0){s+=c;if(v.charAt(i)==c)i++;continue;}" &
            "while(i<v.length&&!ok(c,v.charAt(i)))i++;if(i<v.length)s+=v.charAt(i++);}return s;}" &
            "t.addEventListener('input',function(){var f=formar(t.value);if(f!==t.value)t.value=f;});" &
            "t.addEventListener('blur',function(){if(lim&&!/[A-Za-z0-9]/.test(t.value))t.value='';});"
    End Function
End Class

''' <summary>
''' Valida el TextBox de un MaskedEditExtender: vacío (si IsValidEmpty lo permite) o completo según la máscara, y
''' para Time / Date un valor que exista. En el cliente muestra el mensaje al salir del TextBox; el servidor decide.
''' </summary>
Public Class MaskedEditValidator
    Inherits BaseValidator

    Public Property ControlExtender As String
        Get
            Return CStr(If(ViewState("ControlExtender"), ""))
        End Get
        Set(ByVal value As String)
            ViewState("ControlExtender") = value
        End Set
    End Property

    Public Property IsValidEmpty As Boolean
        Get
            Return CBool(If(ViewState("IsValidEmpty"), True))
        End Get
        Set(ByVal value As Boolean)
            ViewState("IsValidEmpty") = value
        End Set
    End Property

    Public Property EmptyValueMessage As String
        Get
            Return CStr(If(ViewState("EmptyValueMessage"), ""))
        End Get
        Set(ByVal value As String)
            ViewState("EmptyValueMessage") = value
        End Set
    End Property

    Public Property InvalidValueMessage As String
        Get
            Return CStr(If(ViewState("InvalidValueMessage"), ""))
        End Get
        Set(ByVal value As String)
            ViewState("InvalidValueMessage") = value
        End Set
    End Property

    Private Function f_obj_extensor() As MaskedEditExtender
        If String.IsNullOrEmpty(ControlExtender) Then Return Nothing
        Return TryCast(NamingContainer.FindControl(ControlExtender), MaskedEditExtender)
    End Function

    Protected Overrides Function ControlPropertiesValid() As Boolean
        ' Sin ControlToValidate se valida el TextBox del extensor.
        If String.IsNullOrEmpty(ControlToValidate) Then
            Dim l_obj_extensor As MaskedEditExtender = f_obj_extensor()
            If l_obj_extensor IsNot Nothing Then ControlToValidate = l_obj_extensor.TargetControlID
        End If
        Return MyBase.ControlPropertiesValid()
    End Function

    Protected Overrides Function EvaluateIsValid() As Boolean
        ' Only emptiness, the mask pattern, and hour and minute limits or date parsing are
        ' checked. The toolkit validator's MinimumValue, MaximumValue, ValidationExpression and
        ' ClientValidationFunction are not offered.
        Dim l_str_valor As String = GetControlValidationValue(ControlToValidate)
        If String.IsNullOrEmpty(l_str_valor) Then
            ErrorMessage = If(EmptyValueMessage <> "", EmptyValueMessage, ErrorMessage)
            Return IsValidEmpty
        End If
        If InvalidValueMessage <> "" Then ErrorMessage = InvalidValueMessage
        Dim l_obj_extensor As MaskedEditExtender = f_obj_extensor()
        If l_obj_extensor Is Nothing OrElse l_obj_extensor.Mask = "" Then Return True
        If Not Regex.IsMatch(l_str_valor, MaskedEditExtender.f_str_expresion(l_obj_extensor.Mask)) Then Return False
        Select Case l_obj_extensor.MaskType
            Case MaskedEditType.Time
                Dim l_strV_partes() As String = l_str_valor.Split(":"c)
                Return CInt(l_strV_partes(0)) < 24 AndAlso (l_strV_partes.Length < 2 OrElse CInt(l_strV_partes(1)) < 60)
            Case MaskedEditType.Date, MaskedEditType.DateTime
                Dim l_dat As Date
                Return Date.TryParse(l_str_valor, CultureInfo.CurrentCulture, DateTimeStyles.None, l_dat)
        End Select
        Return True
    End Function

    Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        If Not IsValid OrElse Not Enabled OrElse Display = ValidatorDisplay.None Then
            MyBase.Render(writer)
            Return
        End If
        ' Válido: la etiqueta se escribe oculta (también sin validación de cliente), para que el script la muestre.
        AddAttributesToRender(writer)
        If Display = ValidatorDisplay.Dynamic Then
            writer.AddStyleAttribute(HtmlTextWriterStyle.Display, "none")
        Else
            writer.AddStyleAttribute(HtmlTextWriterStyle.Visibility, "hidden")
        End If
        writer.RenderBeginTag(HtmlTextWriterTag.Span)
        writer.Write(If(Text <> "", Text, ErrorMessage))
        writer.RenderEndTag()
    End Sub

    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        MyBase.OnPreRender(e)
        Dim l_obj_extensor As MaskedEditExtender = f_obj_extensor()
        If Not Enabled OrElse Display = ValidatorDisplay.None OrElse l_obj_extensor Is Nothing OrElse Not ControlPropertiesValid() Then Return
        Dim l_ctl_destino As Control = NamingContainer.FindControl(ControlToValidate)
        If l_ctl_destino Is Nothing Then Return
        Dim l_str_hora As String = If(l_obj_extensor.MaskType = MaskedEditType.Time, "1", "0")
        Dim l_str_script As String = "(function(){var t=document.getElementById(" & ExtenderControlBase.f_str_js(l_ctl_destino.ClientID) & "),v=document.getElementById(" & ExtenderControlBase.f_str_js(ClientID) & ");if(!t||!v||t.__ajxValida)return;t.__ajxValida=1;" &
            "var re=new RegExp(" & ExtenderControlBase.f_str_js(MaskedEditExtender.f_str_expresion(l_obj_extensor.Mask)) & "),vacio=" & If(IsValidEmpty, "1", "0") & ",hora=" & l_str_hora & ",din=" & If(Display = ValidatorDisplay.Dynamic, "1", "0") & ";" &
            "t.addEventListener('blur',function(){var a=t.value,bien,msj;if(a==''){bien=vacio;msj=" & ExtenderControlBase.f_str_js(EmptyValueMessage) & ";}" &
            "else{bien=re.test(a);if(bien&&hora){var p=a.split(':');bien=parseInt(p[0],10)<24&&(p.length<2||parseInt(p[1],10)<60);}msj=" & ExtenderControlBase.f_str_js(InvalidValueMessage) & ";}" &
            "if(msj)v.innerHTML=msj;v.style.visibility=bien?'hidden':'visible';if(din)v.style.display=bien?'none':'inline';});})();"
        ExtenderControlBase.s_registrarScript(Me, ClientID, l_str_script)
    End Sub
End Class
