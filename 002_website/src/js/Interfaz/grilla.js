// Grillas: resalta la fila sobre la que pasa el ratón.
function formatoFila(fila, clase) { if (fila) { fila.className = clase; } }

// Clic en una fila o en un título de la grilla: marca como ocupado el panel que la vuelta del servidor redibuja.
function s_postbackGrilla(idPanel) { var p = document.getElementById(idPanel); if (p) { p.style.cursor = 'wait'; } }
