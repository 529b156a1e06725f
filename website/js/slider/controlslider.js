// Control de duración (controles/general/slider.ascx): la hora final es la inicial más la duración en horas, y al cambiar la
// duración o la hora final se valida el horario propuesto con el método de página f_str_validarHorario (cruces con otras
// programaciones de los técnicos, disponibilidad del día, fecha de las OT); su respuesta se muestra junto al control.

// "HH:mm" a horas (decimal); NaN si no es una hora.
function f_dbl_horas(texto) {
    var m = /^(\d{1,2}):(\d{2})/.exec(texto || '');
    return m ? parseInt(m[1], 10) + parseInt(m[2], 10) / 60 : NaN;
}

// Horas (decimal) a "HH:mm" dentro del día.
function f_str_hora(horas) {
    var min = Math.round(horas * 60) % (24 * 60);
    return ('0' + Math.floor(min / 60)).slice(-2) + ':' + ('0' + (min % 60)).slice(-2);
}

// Cambió la duración: la hora final es la inicial más la duración.
function calculasuma(duracion, idHoraIni, idHoraFin) {
    var ini = f_dbl_horas((document.getElementById(idHoraIni) || {}).value), d = parseFloat(String(duracion).replace(',', '.'));
    var fin = document.getElementById(idHoraFin);
    if (fin && !isNaN(ini) && !isNaN(d)) { fin.value = f_str_hora(ini + d); }
}

// Cambió la hora final: la duración es la diferencia con la inicial (en la caja y en el deslizador).
function calcularresta(horaFin, idHoraIni, idDuracion, idSlider) {
    var ini = f_dbl_horas((document.getElementById(idHoraIni) || {}).value), fin = f_dbl_horas(horaFin);
    if (isNaN(ini) || isNaN(fin)) { return; }
    var d = String(Math.round((fin - ini) * 100) / 100);
    var c = document.getElementById(idDuracion), s = document.getElementById(idSlider);
    if (c) { c.value = d; }
    if (s) { s.value = d; }
}

// Cambió la hora inicial: se borran la duración y la hora final (y la de 12 horas).
function limpiar(idDuracion, idHoraFin) {
    var c = document.getElementById(idDuracion), f = document.getElementById(idHoraFin);
    if (c) { c.value = ''; }
    if (f) { f.value = ''; }
}
function limpiarT(idDuracion, idHoraFin, idAmPm) {
    limpiar(idDuracion, idHoraFin);
    var a = document.getElementById(idAmPm);
    if (a) { a.value = ''; }
}

// Valida el horario propuesto (OT, duración, fecha e inicio, técnicos del campo oculto) y muestra la respuesta en la etiqueta.
function f_str_calculaCruceDisp(ot, duracion, idFecha, idHora, idHoraFin, idEtiqueta, idCargando, idTecnicos) {
    var lbl = document.getElementById(idEtiqueta), img = document.getElementById(idCargando);
    var fecha = (document.getElementById(idFecha) || {}).value || '', hora = (document.getElementById(idHora) || {}).value || '';
    var tecnicos = (document.getElementById(idTecnicos) || {}).value || '';
    if (typeof PageMethods === 'undefined' || !PageMethods.f_str_validarHorario) { return; }
    if (!fecha || !hora || tecnicos === '' || isNaN(parseFloat(String(duracion).replace(',', '.')))) { return; }
    if (img) { img.style.display = ''; }
    PageMethods.f_str_validarHorario(String(ot), fecha, hora, String(duracion).replace(',', '.'), tecnicos, function (r) {
        if (img) { img.style.display = 'none'; }
        if (lbl) { lbl.innerHTML = r || ''; }
    }, function (e) {
        if (img) { img.style.display = 'none'; }
        if (lbl) { lbl.innerHTML = e && e.get_message ? e.get_message() : ''; }
    });
}

// Igual, con la duración tomada de su caja (cuando cambia la hora final).
function f_str_calculaCruceDispHora(ot, idDuracion, idFecha, idHora, idHoraFin, idEtiqueta, idCargando, idTecnicos) {
    f_str_calculaCruceDisp(ot, (document.getElementById(idDuracion) || {}).value || '', idFecha, idHora, idHoraFin, idEtiqueta, idCargando, idTecnicos);
}

// Tiempos del reporte (controles/ort/inc_tiempos.ascx): la duración de la actividad = hora hasta - hora desde ("H:m"),
// escrita con el separador decimal que usa el filtro de teclas de la caja (pulsaNumero(..., 'separador')).
function calcularFechaFinDesdeDuracionTiempo(desde, idHoraHasta, idCantidad) {
    var p = String(desde).split(':'), ini = parseInt(p[0], 10) + parseInt(p[1], 10) / 60, fin = f_dbl_horas((document.getElementById(idHoraHasta) || {}).value);
    var c = document.getElementById(idCantidad);
    if (isNaN(ini) || isNaN(fin) || !c) { return; }
    var separador = (/'([.,])'\)/.exec(c.getAttribute('onkeypress') || '') || [])[1] || '.';
    c.value = String(Math.round((fin - ini) * 100) / 100).replace('.', separador);
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
