// Búsqueda avanzada (samm_controles/busquedaAvanzada.aspx.vb).

// Al elegir en la lista, pone en la caja de prefijo el prefijo del registro elegido (la lista auxiliar tiene por valor el id
// y por texto el prefijo).
function establecerPrefijo(idListado, idAux, idPrefijo) {
    var l = document.getElementById(idListado), a = document.getElementById(idAux), t = document.getElementById(idPrefijo);
    if (!l || !a || !t) { return; }
    for (var i = 0; i < a.options.length; i++) {
        if (a.options[i].value === l.value) { t.value = a.options[i].text; return; }
    }
    t.value = '';
}

// El id elegido en la lista va al oculto que lee el servidor (hdi_drpselect) y, si se da, a otro oculto de la página.
function s_asignardrpseleccionado(idListado, idOculto, idOtro) {
    var l = document.getElementById(idListado);
    if (!l) { return; }
    [idOculto, idOtro].forEach(function (id) { var h = id ? document.getElementById(id) : null; if (h) { h.value = l.value; } });
}

// El id elegido en la lista queda en hdd_id (lo leen editar y nuevo); editar se muestra solo con un registro elegido.
function establecerSeleccionEnHdd(idOculto, idListado, idEditar, idEditarLista) {
    var l = document.getElementById(idListado), h = document.getElementById(idOculto);
    if (!l || !h) { return; }
    h.value = l.value;
    [idEditar, idEditarLista].forEach(function (id) { var b = document.getElementById(id); if (b) { b.style.display = parseInt(l.value, 10) > 0 ? '' : 'none'; } });
}

// Nuevo registro desde la búsqueda: el id que haya quedado elegido se borra y el oculto queda esperando el del creado,
// que la ventana nueva entrega con capturarNuevoID(id, 's_busquedaAvanzada_<control>()'): la llamada envía la página y la
// búsqueda elige el id (lnk_nuevoDrp).
var hddNuevoID = '';
function establecerHdd(idOculto) { hddNuevoID = idOculto; var h = document.getElementById(idOculto); if (h) { h.value = ''; } }
function capturarNuevoID(id, llamada) { var h = document.getElementById(hddNuevoID); if (h) { h.value = id; } setTimeout(llamada, 0); }

// Editar el registro elegido en la ventana del formulario nuevo de su tabla.
function ejecutarEdicion(idOculto, tabla, nx) {
    var h = document.getElementById(idOculto);
    if (!h || !(parseInt(h.value, 10) > 0)) { return false; }
    popup_ventanaNuevo(tabla, '', '', '', '&id=' + h.value + '&nx=' + nx);
    return false;
}
// Con la preferencia editarDrop, editar abre en otra pestaña la página de la tabla en su módulo (ruta = sitio/forms/módulo).
function ejecutarEdicionpestana(idOculto, ruta, tabla, nx) {
    var h = document.getElementById(idOculto);
    if (!h || !(parseInt(h.value, 10) > 0)) { return false; }
    window.open(ruta + '/' + tabla + '.aspx?id=' + h.value, '_blank');
    return false;
}

// Enter en la caja de búsqueda pulsa el botón buscar dado.
function s_asignaEventoEnterBUS(e, idBoton) {
    e = e || window.event;
    if ((e.which || e.keyCode) !== 13) { return true; }
    var b = document.getElementById(idBoton);
    if (b) { b.click(); }
    if (e.preventDefault) { e.preventDefault(); }
    return false;
}
function eventoClick() { return true; }

// Posición del desplazamiento de la página (la búsqueda la guarda para volver a ella); al abrirse la búsqueda la página
// vuelve arriba, donde se ubica su ventana.
function getXTotal() { return window.pageXOffset || document.documentElement.scrollLeft || 0; }
function getYTotal() { return window.pageYOffset || document.documentElement.scrollTop || 0; }
function s_maximizar() { window.scrollTo(0, 0); }
// Casilla de una fila de la búsqueda múltiple: la cantidad de seleccionados sube o baja en uno.
function validar_checkBox(marcado, cantidad) { return (parseInt(cantidad, 10) || 0) + (marcado ? 1 : -1); }

// Búsqueda múltiple: la casilla del título marca o desmarca todas las filas; la cantidad de seleccionados sube o baja en
// las filas (habilitadas) que cambian. Se llama antes de habilitarTodosBusquedaAvanzada, que las marca.
function sumarTodoSeleccionado(marcado, cantidad, filas, chk) {
    var t = chk; while (t && t.tagName != 'TABLE') { t = t.parentNode; }
    var n = parseInt(cantidad, 10) || 0;
    if (!t) { return n; }
    var cajas = f_objV_casillasFilas(chk, t);
    for (var i = 0; i < cajas.length; i++) { if (cajas[i].checked != marcado) { n += marcado ? 1 : -1; } }
    return n < 0 ? 0 : n;
}

// Búsqueda múltiple: la casilla del título deja igual a ella la casilla de cada fila habilitada de la grilla (su elemento).
function habilitarTodosBusquedaAvanzada(chk, grilla, filas) {
    if (typeof grilla == 'string') { grilla = document.getElementById(grilla); }
    if (!grilla) { return; }
    var cajas = f_objV_casillasFilas(chk, grilla);
    for (var i = 0; i < cajas.length; i++) { cajas[i].checked = chk.checked; }
}

// Casillas habilitadas de las filas con el mismo nombre que la del título (chb_seleccionar; no las de columnas Sí/No).
function f_objV_casillasFilas(chk, grilla) {
    var nombre = '_' + chk.id.replace(/^.*_ctl\d+_/, ''), r = [];
    var cajas = grilla.querySelectorAll('input[type=checkbox]');
    for (var i = 0; i < cajas.length; i++) {
        var c = cajas[i];
        if (c != chk && !c.disabled && c.id.substr(c.id.length - nombre.length) == nombre) { r.push(c); }
    }
    return r;
}

// Globo de la búsqueda múltiple (y del grupo de la programación): muestra junto al control el texto completo de lo elegido.
function s_mostrarBocadilloBusquedaAvanzadaMultiple(e, texto, idTabla, idCelda) {
    var tbl = document.getElementById(idTabla), td = document.getElementById(idCelda);
    if (!tbl) { return; }
    if (td) { td.innerHTML = texto; }
    e = e || window.event;
    var o = e ? (e.target || e.srcElement) : null, r = o && o.getBoundingClientRect ? o.getBoundingClientRect() : null;
    tbl.style.position = 'absolute';
    tbl.style.zIndex = 100;
    if (r) { tbl.style.left = (r.left + getXTotal()) + 'px'; tbl.style.top = (r.bottom + getYTotal() + 2) + 'px'; }
    tbl.style.display = '';
}

// Oculta el globo de la búsqueda múltiple.
function ocultar_bocadilloBusquedaAvanzadaMultiple(idTabla) { var t = document.getElementById(idTabla); if (t) { t.style.display = 'none'; } }

// Subtipo de documento elegido en la solicitud: el método de página s_cargarSolicitante devuelve nombre|cargo|correo del
// solicitante que ese subtipo carga; van a las cajas de solicitante, cargo y correo del formulario, como al cargarlo.
function cargarDatosSolicitante(idDocumento, idListado, idUsuario, eid) {
    var l = document.getElementById(idListado);
    if (!l || typeof PageMethods === 'undefined' || !PageMethods.s_cargarSolicitante) { return; }
    PageMethods.s_cargarSolicitante(parseInt(idDocumento, 10) || 0, parseInt(l.value, 10) || 0, parseInt(idUsuario, 10) || 0, eid, function (r) {
        var d = (r || '').split('|');
        if (!d[0]) { return; }
        ['_txt_solicitante', '_txt_cargo', '_txt_email'].forEach(function (s, i) { var t = document.querySelector('input[id$="' + s + '"]'); if (t) { t.value = d[i] || ''; } });
    }, function () { });
}

// Prioridad elegida: la fecha y la hora límite son las que el servidor calculó para ella (listas auxiliares con el id de
// la prioridad por valor y la fecha o la hora por texto).
function establecerFechaLimite(idListado, idAuxFecha, idAuxHora, idFechaLimite, idHoraLimite, idEquipo) {
    var l = document.getElementById(idListado);
    if (!l) { return; }
    [[idAuxFecha, idFechaLimite], [idAuxHora, idHoraLimite]].forEach(function (p) {
        var a = document.getElementById(p[0]), t = document.getElementById(p[1]);
        if (!a || !t) { return; }
        for (var i = 0; i < a.options.length; i++) { if (a.options[i].value === l.value) { t.value = a.options[i].text; } }
    });
}

// Prioridad elegida con fecha y hora actuales en el formulario: el método de página s_calcularfecha calcula la fecha
// límite desde ellas ('fecha hora-prioridad-equipo') y la devuelve como 'dd/MM/yyyy-HH:mm'.
function establecerFechaLimiteFechaActual(idListado, idAuxHora, idFechaActual, idHoraActual, idFechaLimite, idHoraLimite, idEquipo) {
    var l = document.getElementById(idListado), fa = document.getElementById(idFechaActual), ha = document.getElementById(idHoraActual);
    var fl = document.getElementById(idFechaLimite), hl = document.getElementById(idHoraLimite);
    if (!l || !fa || !fl || !(parseInt(l.value, 10) > 0) || typeof PageMethods === 'undefined' || !PageMethods.s_calcularfecha) { return; }
    PageMethods.s_calcularfecha(fa.value + ' ' + (ha ? ha.value : '') + '-' + l.value + '-' + (idEquipo || 0), function (r) {
        var d = (r || '').split('-');
        if (d.length < 2) { return; }
        fl.value = d[0];
        if (hl) { hl.value = d[1]; }
    }, function () { });
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
