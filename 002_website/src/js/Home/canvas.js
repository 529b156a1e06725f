// Lienzo de la página de inicio: devuelve el contexto 2D de un canvas.
function obtenerContexto(id) { var c = document.getElementById(id); return c && c.getContext ? c.getContext('2d') : null; }
