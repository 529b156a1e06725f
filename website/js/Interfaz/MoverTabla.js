// Mover tablas/ventanas con el ratón: s_moverTabla(e, id) inicia el arrastre del elemento.
function s_moverTabla(e, id) {
    if (typeof dragStart === 'function') { dragStart(e, id); }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
