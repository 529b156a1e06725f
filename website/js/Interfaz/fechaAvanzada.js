// Campos de fecha avanzada y de hora: f_formatoHora(idHora, idAmPm) muestra la hora hh:mm del primer campo en formato de
// 12 horas (hh:mm AM/PM) en el segundo, si la página lo tiene.
function f_formatoHora(idHora, idAmPm) {
    var h = document.getElementById(idHora), a = document.getElementById(idAmPm);
    if (!h || !a) { return; }
    var m = /^(\d{1,2}):(\d{2})/.exec(h.value || '');
    if (!m) { a.value = ''; return; }
    var hh = parseInt(m[1], 10) % 24;
    a.value = ('0' + ((hh % 12) || 12)).slice(-2) + ':' + m[2] + (hh < 12 ? ' AM' : ' PM');
}

// Al salir de la caja de hora (hh:mm, 24 horas) o de fecha (dd/mm/aaaa) de los controles de fecha: un valor que no lo es
// queda en rojo, con el formato como ayuda.
function validarHora(caja) {
    var ok = !caja.value || /^([01]?\d|2[0-3]):[0-5]\d$/.test(caja.value);
    caja.style.color = ok ? '' : 'red';
    caja.title = ok ? '' : 'hh:mm';
    return ok;
}
function validarFecha(caja) {
    var m = /^(\d{1,2})\/(\d{1,2})\/(\d{4})$/.exec(caja.value || ''), d = m ? new Date(+m[3], m[2] - 1, +m[1]) : null;
    var ok = !caja.value || (d !== null && d.getDate() === +m[1] && d.getMonth() === m[2] - 1);
    caja.style.color = ok ? '' : 'red';
    caja.title = ok ? '' : 'dd/mm/aaaa';
    return ok;
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
