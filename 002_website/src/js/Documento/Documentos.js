// Documentos: funciones de cliente compartidas por las páginas de documentos y la página de inicio.
function s_verAdjunto(url) { window.open(url, '_blank'); }
