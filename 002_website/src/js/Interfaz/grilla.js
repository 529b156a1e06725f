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
