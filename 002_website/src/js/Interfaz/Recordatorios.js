// Recordatorios del menú: variables que la página fija (idtitulo, mensaje, hdd, pagina).
var idtitulo = '', mensaje = '', hdd = '', pagina = 0;
function s_mostrarBocadilloRecordatorio(e, texto) { s_mostrarBocadillo(e, texto); }
