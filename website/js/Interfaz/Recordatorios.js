// Recordatorios del menú: variables que la página fija (idtitulo, mensaje, hdd, pagina).
var idtitulo = '', mensaje = '', hdd = '', pagina = 0;
function s_mostrarBocadilloRecordatorio(e, texto) { s_mostrarBocadillo(e, texto); }

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
