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
