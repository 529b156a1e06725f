// Lienzo de la página de inicio: devuelve el contexto 2D de un canvas.
function obtenerContexto(id) { var c = document.getElementById(id); return c && c.getContext ? c.getContext('2d') : null; }

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
