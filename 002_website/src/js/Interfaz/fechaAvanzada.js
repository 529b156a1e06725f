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

// Al salir de la caja: una fecha (dd/mm/aaaa) o una hora (hh:mm) que no existe se borra, y los validadores del campo lo
// señalan al guardar; vacía o válida queda como está.
function validarFecha(caja) {
    var m = /^(\d{1,2})\/(\d{1,2})\/(\d{4})$/.exec(caja.value || ''), d = m ? new Date(m[3], m[2] - 1, m[1]) : null;
    var ok = !caja.value || (d && d.getDate() == m[1] && d.getMonth() == m[2] - 1);
    if (!ok) { caja.value = ''; }
    return ok;
}
function validarHora(caja) {
    var m = /^(\d{1,2}):(\d{2})$/.exec(caja.value || '');
    var ok = !caja.value || (m && m[1] < 24 && m[2] < 60);
    if (!ok) { caja.value = ''; }
    return ok;
}
