// Actualización de los contadores de la página de inicio (bloques con actualización, controles/home.ascx): cada minuto
// s_actualizarHome pregunta con los métodos de página f_bol_actualizarHome (¿cambiaron los grupos del bloque?) y
// f_str_obtenerCantidadHome (¿cambió la cantidad de un resultado?) y, si algo cambió, recarga el bloque con su botón oculto.
function s_actualizarHome() {
    if (typeof PageMethods === 'undefined' || !PageMethods.f_bol_actualizarHome) { return; }
    var marcas = document.querySelectorAll('span.actHome'), bloques = {}, i;
    for (i = 0; i < marcas.length; i++) {
        var b = marcas[i].getAttribute('data-btn');
        (bloques[b] = bloques[b] || []).push(marcas[i]);
    }
    for (var btn in bloques) { s_revisarBloqueHome(btn, bloques[btn]); }
}

function s_revisarBloqueHome(btn, marcas) {
    var m = marcas[0];
    PageMethods.f_bol_actualizarHome(m.getAttribute('data-tabla'), m.getAttribute('data-grupo'), m.getAttribute('data-agrupado'), m.getAttribute('data-detalle'), function (r) {
        if (String(r).toLowerCase() === 'true') { s_recargarBloqueHome(btn); return; }
        for (var i = 0; i < marcas.length; i++) { s_revisarCantidadHome(btn, marcas[i]); }
    }, function () { });
}

function s_revisarCantidadHome(btn, marca) {
    PageMethods.f_str_obtenerCantidadHome(marca.getAttribute('data-tabla'), marca.getAttribute('data-filtro'), function (n) {
        if (String(n) !== marca.getAttribute('data-cantidad')) { s_recargarBloqueHome(btn); }
    }, function () { });
}

// Recarga el bloque una sola vez (el botón oculto lnb_filtro del bloque vuelve a consultar sus datos).
function s_recargarBloqueHome(btn) {
    var l = document.getElementById(btn);
    if (l && !l.getAttribute('data-recargando')) { l.setAttribute('data-recargando', '1'); l.click(); }
}

window.setInterval(s_actualizarHome, 60000);

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
