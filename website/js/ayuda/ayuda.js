// Índice de la ayuda (ayuda/indice/ayuda.aspx): el marco del contenido y los paneles del árbol, la búsqueda y las noticias
// ocupan el alto de la ventana.

// Ajusta el alto del elemento id al de la ventana desde su borde superior, también al cambiar el tamaño de la ventana.
function redimensionarIframe(id) {
    var el = document.getElementById(id);
    if (!el) { return; }
    var ajustar = function () {
        el.style.height = Math.max(100, window.innerHeight - el.getBoundingClientRect().top - 10) + 'px';
    };
    ajustar();
    window.addEventListener('resize', ajustar);
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
