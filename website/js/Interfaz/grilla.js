// Grillas: resalta la fila sobre la que pasa el ratón.
function formatoFila(fila, clase) { if (fila) { fila.className = clase; } }

// Clic en una fila o en un título de la grilla: marca como ocupado el panel que la vuelta del servidor redibuja.
function s_postbackGrilla(idPanel) { var p = document.getElementById(idPanel); if (p) { p.style.cursor = 'wait'; } }

// Sin fila elegida: las celdas marcadas como seleccionadas vuelven al estilo de fila normal.
function formatoFilaRemoverSeleccion(idGrilla) {
    var g = document.getElementById(idGrilla);
    if (!g) { return; }
    var c = g.querySelectorAll('.gri_itemSeleccionado');
    for (var i = 0; i < c.length; i++) { c[i].className = 'gri_item'; }
}

// Casilla del título que marca o desmarca la casilla de la columna (1 = primera) en las n filas de su grilla;
// s_checkTodoEnable y s_checkTodo dejan como están las casillas deshabilitadas.
function s_dosCheckTodo(chk, n, col) { s_marcarColumna(chk, n, col, false); }
function s_checkTodoEnable(chk, n, col) { s_marcarColumna(chk, n, col, true); }
function s_checkTodo(chk, n, col) { s_marcarColumna(chk, n, col, true); }
function s_marcarColumna(chk, n, col, soloHabilitadas) {
    var t = chk; while (t && t.tagName != 'TABLE') { t = t.parentNode; }
    if (!t) { return; }
    for (var i = 1; i <= n && i < t.rows.length; i++) {
        var c = t.rows[i].cells[col - 1]; if (!c) { continue; }
        var cajas = c.querySelectorAll('input[type=checkbox]');
        for (var j = 0; j < cajas.length; j++) { if (!(soloHabilitadas && cajas[j].disabled)) { cajas[j].checked = chk.checked; } }
    }
}

// Casilla del título de la grilla (su elemento o su id): marca o desmarca la casilla del mismo nombre en cada fila habilitada.
function s_checkTodoEquipo(chk, grilla, n) {
    if (typeof grilla == 'string') { grilla = document.getElementById(grilla); }
    if (!grilla) { return; }
    // la del título puede llamarse como las de las filas más una T (chb_habilitarT)
    var nombres = ['_' + chk.id.replace(/^.*_ctl\d+_/, ''), '_' + chk.id.replace(/^.*_ctl\d+_/, '').replace(/T$/, '')];
    var cajas = grilla.querySelectorAll('input[type=checkbox]');
    for (var i = 0; i < cajas.length; i++) {
        var c = cajas[i];
        for (var k = 0; k < 2; k++) {
            if (c != chk && !c.disabled && c.id.substr(c.id.length - nombres[k].length) == nombres[k]) { c.checked = chk.checked; break; }
        }
    }
}

// Igual, con el id de la grilla (archivos adjuntos, devolución de préstamos).
function habilitarTodos(chk, idGrilla, n) { s_checkTodoEquipo(chk, idGrilla, n); }
// Igual, para las prioridades de un subtipo de documento.
function habilitarTodosFuncionalidad(chk, idGrilla, n) { s_checkTodoEquipo(chk, idGrilla, n); }

// Ventana de columnas (editarColumnas.ascx): la lista de posición de la fila fila (de n) cambió; las demás listas de la
// grilla de la lista corren su posición para que las columnas mostradas sigan numeradas 1, 2, 3... sin repetir (0 = Ocultar).
function Reorder(lista, fila, n) {
    var g = lista; while (g && g.tagName != 'TABLE') { g = g.parentNode; }
    if (!g) { return; }
    var listas = g.getElementsByTagName('select');
    var antes = lista.getAttribute('data-posicion');
    if (antes == null) { for (var k = 0; k < lista.options.length; k++) { if (lista.options[k].defaultSelected) { antes = lista.options[k].value; } } }
    var a = parseInt(antes, 10) || 0, d = parseInt(lista.value, 10) || 0;
    for (var i = 0; i < listas.length && i < n; i++) {
        var l = listas[i]; if (l == lista) { continue; }
        var p = parseInt(l.getAttribute('data-posicion') || l.value, 10) || 0;
        if (p == 0) { l.setAttribute('data-posicion', '0'); continue; }
        if (a == 0 && d > 0 && p >= d) { p++; }
        else if (a > 0 && d == 0 && p > a) { p--; }
        else if (a > 0 && d > a && p > a && p <= d) { p--; }
        else if (a > 0 && d > 0 && d < a && p >= d && p < a) { p++; }
        if (p > n) { p = 0; }
        l.value = String(p); l.setAttribute('data-posicion', String(p));
    }
    lista.setAttribute('data-posicion', String(d));
}

// Igual, para los reportes por firmar, las actividades a proyectar del contrato y los temparios habilitados.
function s_checkTodoFirmar(chk, grilla, n) { s_checkTodoEquipo(chk, grilla, n); }
function s_checkTodoProyectar(chk, idGrilla, n) { s_checkTodoEquipo(chk, idGrilla, n); }
function habilitarTodosTempario(chk, idGrilla, n) { s_checkTodoEquipo(chk, idGrilla, n); }

// Despacho y devolución de equipos: la casilla del título omite el horómetro de todas las filas; la caja del horómetro de
// cada fila (nombre dado) queda deshabilitada mientras se omite.
function s_checkTodoOmitirHorometro(chk, grilla, n, nombreTxt) {
    if (typeof grilla == 'string') { grilla = document.getElementById(grilla); }
    s_checkTodoEquipo(chk, grilla, n);
    if (!grilla) { return; }
    for (var i = 1; i < grilla.rows.length; i++) {
        var t = grilla.rows[i].querySelector('input[id$="_' + nombreTxt + '"]');
        if (t) { t.disabled = chk.checked; }
    }
}

// Casilla de una fila que deshabilita su caja mientras está marcada (omitir horómetro).
function s_deshabilitarAlCambiar(chk, txt) { if (chk && txt) { txt.disabled = chk.checked; } }

// Competencias: la casilla del título de una columna (tipo de servicio) marca o desmarca las casillas de esa columna.
function cambiarEstadoChecksXColumna(idChk, idGrilla) {
    var chk = document.getElementById(idChk), g = document.getElementById(idGrilla);
    if (!chk || !g) { return; }
    var c = chk; while (c && c.tagName != 'TD' && c.tagName != 'TH') { c = c.parentNode; }
    if (!c) { return; }
    for (var i = 1; i < g.rows.length; i++) {
        var celda = g.rows[i].cells[c.cellIndex]; if (!celda) { continue; }
        var cajas = celda.querySelectorAll('input[type=checkbox]');
        for (var j = 0; j < cajas.length; j++) { if (!cajas[j].disabled) { cajas[j].checked = chk.checked; } }
    }
}

// Bodegas de los ítems: la bodega elegida en la lista general pasa a la lista de cada fila (columna indice de la grilla).
function actualizarBodegas(idLista, idGrilla, indice) {
    var l = document.getElementById(idLista), g = document.getElementById(idGrilla);
    if (!l || !g) { return; }
    for (var i = 1; i < g.rows.length; i++) {
        var c = g.rows[i].cells[parseInt(indice, 10) || 0], d = c ? c.querySelector('select') : null;
        if (d) { d.value = l.value; }
    }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
