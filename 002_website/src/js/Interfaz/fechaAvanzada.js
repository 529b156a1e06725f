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
