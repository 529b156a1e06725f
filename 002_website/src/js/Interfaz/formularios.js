// Funciones de los formularios de las páginas con grilla.
function restaurar_enter() { return true; }
