// Encabezado (controles/general/cabecera.ascx): detalle de versión.
function mostrarDetalleVersion() {
    var p = document.querySelector('.panelDetalleVersion');
    if (p) { p.style.display = (p.style.display === 'none') ? '' : 'none'; }
}
// Muestra el estado de la versión del cliente que devolvió el servicio de actualizaciones.
function mostrarEstadoVersion(detalle, campos) {
    var t = [];
    if (detalle) {
        for (var k in campos) { if (detalle[k] !== undefined) { t.push(campos[k] + ': ' + detalle[k]); } }
    }
    alert(t.join('\n'));
}
// Muestra la lista de mejoras de la versión liberada.
function mostrarMejoras(mejoras) {
    var t = [];
    if (mejoras && mejoras.length) { for (var i = 0; i < mejoras.length; i++) { t.push(JSON.stringify(mejoras[i])); } }
    alert(t.join('\n'));
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
