// Localizaciones de bodega (ventanas de existencias por localización del catálogo y de cantidades por localización de un
// ítem de documento).

// Suma las cajas dadas (coma o punto decimal; vacías cuentan 0) y deja el total en la etiqueta del pie de la grilla.
function s_sumarCantidades(ids, idTotal) {
    var total = 0;
    for (var i = 0; i < ids.length; i++) {
        var c = document.getElementById(ids[i]);
        if (c) { total += parseFloat(String(c.value || '0').replace(',', '.')) || 0; }
    }
    var l = document.getElementById(idTotal);
    if (l) { l.innerText = Math.round(total * 100) / 100; }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
