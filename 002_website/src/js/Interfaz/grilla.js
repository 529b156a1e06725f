// Grillas: resalta la fila sobre la que pasa el ratón.
function formatoFila(fila, clase) { if (fila) { fila.className = clase; } }
