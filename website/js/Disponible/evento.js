// Eventos de disponibilidad de equipos (forms/dis/dis_evento.aspx y su formulario): fechas, duración y estado del evento.
// Las fechas van en cajas dd/mm/aaaa y las horas en cajas hh:mm.

// Fecha y hora de un par de cajas, o null.
function f_fechaHora(idFecha, idHora) {
    var f = document.getElementById(idFecha), h = document.getElementById(idHora);
    var mf = f ? /^(\d{1,2})\/(\d{1,2})\/(\d{4})/.exec(f.value || '') : null, mh = h ? /^(\d{1,2}):(\d{2})/.exec(h.value || '') : null;
    return mf ? new Date(+mf[3], mf[2] - 1, +mf[1], mh ? +mh[1] : 0, mh ? +mh[2] : 0) : null;
}
function f_dos(n) { return ('0' + n).slice(-2); }
function s_ponerFechaHora(idFecha, idHora, d) {
    var f = document.getElementById(idFecha), h = document.getElementById(idHora);
    if (f) { f.value = f_dos(d.getDate()) + '/' + f_dos(d.getMonth() + 1) + '/' + d.getFullYear(); }
    if (h) { h.value = f_dos(d.getHours()) + ':' + f_dos(d.getMinutes()); }
}
// Fecha del servidor "ddMMyyyy" más hora "HHmm" (o "ddMMyyyyHHmm" en el primer argumento), o null si va vacía.
function f_fechaTexto(fecha, hora) {
    var s = (fecha || '') + (hora || '');
    if (s.length < 12) { return null; }
    return new Date(+s.substr(4, 4), +s.substr(2, 2) - 1, +s.substr(0, 2), +s.substr(8, 2), +s.substr(10, 2));
}

// Evento nuevo: la fecha y hora del estado son las de inicio del evento.
function asignarHora(idFechaEstado, idHoraEstado, idFechaInicio, idHoraInicio) {
    var d = f_fechaHora(idFechaInicio, idHoraInicio);
    if (d) { s_ponerFechaHora(idFechaEstado, idHoraEstado, d); }
}

// Duración en días (caja de días) y horas (caja hh:mm): la fecha y hora de fin son el inicio más la duración.
function calcularFechaFinDesdeDuracion(idFechaInicio, idHoraInicio, idDias, idHoras, idFechaFin, idHoraFin) {
    var d = f_fechaHora(idFechaInicio, idHoraInicio), dias = document.getElementById(idDias), hs = document.getElementById(idHoras);
    if (!d) { return; }
    var mh = hs ? /^(\d{1,3}):(\d{2})/.exec(hs.value || '') : null;
    var minutos = (parseInt(dias && dias.value, 10) || 0) * 1440 + (mh ? +mh[1] * 60 + +mh[2] : 0);
    s_ponerFechaHora(idFechaFin, idHoraFin, new Date(d.getTime() + minutos * 60000));
}

// Fecha y hora de fin: la duración es el fin menos el inicio, en días y hh:mm; un fin antes del inicio se marca en rojo.
function calcularDuracionDesdeFechaFin(idFechaInicio, idHoraInicio, idDias, idHoras, idFechaFin, idHoraFin) {
    var d = f_fechaHora(idFechaInicio, idHoraInicio), f = f_fechaHora(idFechaFin, idHoraFin), hf = document.getElementById(idHoraFin);
    if (!d || !f) { return; }
    var minutos = Math.round((f - d) / 60000);
    if (hf) { hf.style.color = minutos < 0 ? 'red' : ''; }
    if (minutos < 0) { return; }
    var dias = document.getElementById(idDias), hs = document.getElementById(idHoras);
    if (dias) { dias.value = Math.floor(minutos / 1440); }
    if (hs) { hs.value = f_dos(Math.floor((minutos % 1440) / 60)) + ':' + f_dos(minutos % 60); }
}

// Fecha del estado entre el inicio y el fin del evento (si tiene fin): si no, vuelve a la anterior y se marca en rojo.
function s_validarFechaEntre(inicio, fin, anterior, idFecha, idHora) {
    var d = f_fechaHora(idFecha, idHora), h = document.getElementById(idHora);
    if (!d) { return; }
    var mal = (inicio && d < inicio) || (fin && d > fin);
    if (h) { h.style.color = mal ? 'red' : ''; }
    if (mal && anterior) { s_ponerFechaHora(idFecha, idHora, anterior); }
}
function s_validarfechaHora(inicio, fin, fechaEstado, minutosEstado, idFecha, idHora) {
    s_validarFechaEntre(f_fechaTexto(inicio), f_fechaTexto(fin), f_fechaTexto(fechaEstado), idFecha, idHora);
}
// Histórico de estados: la fecha de cada fila entre el inicio del evento (fecha, hora) y su fin (fecha, hora).
function s_validarfechaHoraHistorico(fechaInicio, horaInicio, fechaFin, horaFin, idFecha, idHora) {
    s_validarFechaEntre(f_fechaTexto(fechaInicio, horaInicio), f_fechaTexto(fechaFin, horaFin), null, idFecha, idHora);
}

// Al elegir el motivo, la descripción del evento toma su texto (y el serial del equipo cuando maneja horómetro).
function textoMotivo(valor, serial, idLista, idEvento) {
    var l = document.getElementById(idLista), t = document.getElementById(idEvento);
    if (!l || !t || !valor || l.selectedIndex < 0) { return; }
    t.value = l.options[l.selectedIndex].text + (serial ? ' - ' + serial : '');
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
