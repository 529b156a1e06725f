' Sustituto (stand-in) de AjaxControlToolkit: no es la biblioteca original.

''' <summary>
''' Selector de fecha para el TextBox destino: un mes en una capa bajo el TextBox, que se abre al enfocarlo (o al
''' pulsar PopupButtonID) y escribe el día elegido con Format. Llama a OnClientShown, OnClientHidden y
''' OnClientDateSelectionChanged (nombre de función o código) con (sender, args); sender.get_selectedDate() da la fecha.
''' </summary>
Public Class CalendarExtender
    Inherits ExtenderControlBase

    ''' <summary>Formato de fecha (d, dd, M, MM, yy, yyyy); "d" o vacío es la fecha corta de la cultura actual.</summary>
    Public Property Format As String
        Get
            Return f_str_propiedad("Format", "d")
        End Get
        Set(ByVal value As String)
            ViewState("Format") = value
        End Set
    End Property

    Public Property PopupButtonID As String
        Get
            Return f_str_propiedad("PopupButtonID", "")
        End Get
        Set(ByVal value As String)
            ViewState("PopupButtonID") = value
        End Set
    End Property

    Public Property OnClientShown As String
        Get
            Return f_str_propiedad("OnClientShown", "")
        End Get
        Set(ByVal value As String)
            ViewState("OnClientShown") = value
        End Set
    End Property

    Public Property OnClientHidden As String
        Get
            Return f_str_propiedad("OnClientHidden", "")
        End Get
        Set(ByVal value As String)
            ViewState("OnClientHidden") = value
        End Set
    End Property

    Public Property OnClientDateSelectionChanged As String
        Get
            Return f_str_propiedad("OnClientDateSelectionChanged", "")
        End Get
        Set(ByVal value As String)
            ViewState("OnClientDateSelectionChanged") = value
        End Set
    End Property

    Protected Overrides Function f_str_script(ByVal p_ctl_destino As Control) As String
        Dim l_obj_formato As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat
        ' Only the tokens d, dd, M, MM, yy and yyyy are understood by the client script, and a
        ' two-digit year is read as 2000 plus it. The toolkit's calendar formats and parses the
        ' full .NET date pattern syntax, such as MMM or dddd.
        Dim l_str_formato As String = If(Format = "" OrElse Format = "d", l_obj_formato.ShortDatePattern, Format)
        Dim l_str_meses As String = String.Join(",", Array.ConvertAll(l_obj_formato.MonthNames, Function(m) f_str_js(m)))
        Dim l_str_dias As String = String.Join(",", Array.ConvertAll(l_obj_formato.ShortestDayNames, Function(d) f_str_js(d)))
        Dim l_str_boton As String = If(PopupButtonID = "", "", f_str_idCliente(PopupButtonID))
        ' The popup has only a day grid with previous and next month links. The toolkit's calendar
        ' can also switch to month and year views and has a today link; no TodaysDateFormat,
        ' SelectedDate or CssClass is offered here.
        Return "var id=" & f_str_js(p_ctl_destino.ClientID) & ",t=document.getElementById(id);if(!t||t.__ajxCal)return;t.__ajxCal=1;" &
            "var viejo=document.getElementById(id+'_calendario');if(viejo)viejo.parentNode.removeChild(viejo);" &
            "var fmt=" & f_str_js(l_str_formato) & ",meses=[" & l_str_meses & "],dias=[" & l_str_dias & "],pd=" & CInt(l_obj_formato.FirstDayOfWeek) & ";" &
            "var evs={m:" & f_str_js(OnClientShown) & ",o:" & f_str_js(OnClientHidden) & ",s:" & f_str_js(OnClientDateSelectionChanged) & "};" &
            "var sel=null,vista,beh={get_element:function(){return t;},get_selectedDate:function(){return sel;}};" &
            "function llamar(f){if(!f)return;var g=typeof window[f]=='function'?window[f]:new Function('sender','args',f);g(beh,{});}" &
            "function d2(n){return (n<10?'0':'')+n;}" &
            "function escribir(d){return fmt.replace(/yyyy|yy|MM|M|dd|d/g,function(k){return k=='yyyy'?d.getFullYear():k=='yy'?d2(d.getFullYear()%100):k=='MM'?d2(d.getMonth()+1):k=='M'?d.getMonth()+1:k=='dd'?d2(d.getDate()):d.getDate();});}" &
            "function leer(v){var k=fmt.match(/yyyy|yy|MM|M|dd|d/g),n=(v||'').match(/\d+/g),y,m,d;if(!k||!n||n.length<k.length)return null;" &
            "for(var i=0;i<k.length;i++){var x=parseInt(n[i],10),c=k[i].charAt(0);if(c=='y')y=x<100?2000+x:x;else if(c=='M')m=x-1;else d=x;}" &
            "var r=new Date(y,m,d);return isNaN(r.getTime())?null:r;}" &
            "var div=document.createElement('div');div.id=id+'_calendario';div.style.cssText='position:absolute;display:none;z-index:10000;background:#fff;border:1px solid #888;padding:3px;font:11px sans-serif';document.body.appendChild(div);" &
            "function pintar(){var y=vista.getFullYear(),m=vista.getMonth(),h='<table cellspacing=0 cellpadding=2><tr><td><a href=""#"" data-n=""-1"">&lt;</a></td><td colspan=5 align=center>'+meses[m]+' '+y+'</td><td align=right><a href=""#"" data-n=""1"">&gt;</a></td></tr><tr>',i,c=0;" &
            "for(i=0;i<7;i++)h+='<td>'+dias[(i+pd)%7]+'</td>';h+='</tr><tr>';var off=(new Date(y,m,1).getDay()-pd+7)%7,fin=new Date(y,m+1,0).getDate();" &
            "for(i=0;i<off;i++,c++)h+='<td></td>';for(var n=1;n<=fin;n++,c++){if(c%7==0&&c>0)h+='</tr><tr>';" &
            "var s=sel&&sel.getFullYear()==y&&sel.getMonth()==m&&sel.getDate()==n;h+='<td align=right'+(s?' style=""background:#ddd""':'')+'><a href=""#"" data-d=""'+n+'"">'+n+'</a></td>';}" &
            "div.innerHTML=h+'</tr></table>';}" &
            "function mostrar(){if(t.disabled||div.style.display=='')return;sel=leer(t.value);var b=sel||new Date();vista=new Date(b.getFullYear(),b.getMonth(),1);pintar();" &
            "var r=t.getBoundingClientRect();div.style.left=(r.left+window.pageXOffset)+'px';div.style.top=(r.bottom+window.pageYOffset)+'px';div.style.display='';llamar(evs.m);}" &
            "function ocultar(){if(div.style.display=='none')return;div.style.display='none';llamar(evs.o);}" &
            "div.addEventListener('mousedown',function(e){e.preventDefault();});" &
            "div.addEventListener('click',function(e){var a=e.target;if(a.tagName!='A')return;e.preventDefault();" &
            "if(a.getAttribute('data-n')){vista=new Date(vista.getFullYear(),vista.getMonth()+parseInt(a.getAttribute('data-n'),10),1);pintar();return;}" &
            "sel=new Date(vista.getFullYear(),vista.getMonth(),parseInt(a.getAttribute('data-d'),10));t.value=escribir(sel);ocultar();" &
            "var ev=document.createEvent('HTMLEvents');ev.initEvent('change',true,false);t.dispatchEvent(ev);llamar(evs.s);});" &
            "var bot=" & f_str_js(l_str_boton) & ",pb=bot&&document.getElementById(bot);" &
            "if(pb)pb.addEventListener('click',function(e){e.preventDefault();if(document.getElementById(id)===t)mostrar();});else t.addEventListener('focus',mostrar);" &
            "t.addEventListener('click',function(){if(!pb)mostrar();});t.addEventListener('keydown',ocultar);" &
            "document.addEventListener('mousedown',function(e){if(e.target!==t&&e.target!==pb&&!div.contains(e.target))ocultar();});"
    End Function
End Class
