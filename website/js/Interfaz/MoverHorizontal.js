// Desplazamiento de páginas largas (calendario de programación): pageLoad(sender, arg) llama setScroll(arg, eje).

// Conserva la posición de la ventana en el eje dado ('x', 'y' o 'xy') entre la página y su propio postback: la guarda al
// desplazarse y, al volver la página de un postback completo, la repone (un postback parcial no la pierde).
function setScroll(arg, eje) {
    var clave = 'samm_scroll_' + location.pathname;
    if (!window.__scrollGuardado) {
        window.__scrollGuardado = true;
        window.addEventListener('scroll', function () {
            try { sessionStorage.setItem(clave, window.pageXOffset + ',' + window.pageYOffset); } catch (x) { }
        });
    }
    if (arg && arg.get_isPartialLoad && arg.get_isPartialLoad()) { return; }
    if (document.referrer.split('?')[0].split('#')[0] != location.href.split('?')[0].split('#')[0]) { return; }
    var pos = null;
    try { pos = (sessionStorage.getItem(clave) || '').split(','); } catch (x) { }
    if (!pos || pos.length != 2) { return; }
    window.scrollTo(eje.indexOf('x') >= 0 ? +pos[0] : window.pageXOffset, eje.indexOf('y') >= 0 ? +pos[1] : window.pageYOffset);
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
