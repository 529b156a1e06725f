// Pestaña de imagen del cargo (controles/seg/inc_imagenCargo.ascx): una casilla de opción por imagen, cada una en su fila
// de la lista, así que el navegador no las agrupa.

// Marca la casilla idRadio (al pulsarla o pulsar su imagen) y desmarca las otras de la lista, que tiene total imágenes.
function actualizarRadio(idRadio, total) {
    var elegida = document.getElementById(idRadio);
    if (!elegida) { return; }
    var prefijo = idRadio.substring(0, idRadio.indexOf('dtl_imagenes') + 12), casillas = document.getElementsByTagName('input');
    for (var i = 0, n = 0; i < casillas.length && n < total; i++) {
        if (casillas[i].type == 'radio' && casillas[i].id.indexOf(prefijo) == 0 && /rdb_cargo$/.test(casillas[i].id)) {
            casillas[i].checked = casillas[i] === elegida;
            n++;
        }
    }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
