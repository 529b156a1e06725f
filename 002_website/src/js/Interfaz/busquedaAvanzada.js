// Búsqueda avanzada (samm_controles/busquedaAvanzada.aspx.vb).

// Al elegir en la lista, pone en la caja de prefijo el prefijo del registro elegido (la lista auxiliar tiene por valor el id
// y por texto el prefijo).
function establecerPrefijo(idListado, idAux, idPrefijo) {
    var l = document.getElementById(idListado), a = document.getElementById(idAux), t = document.getElementById(idPrefijo);
    if (!l || !a || !t) { return; }
    for (var i = 0; i < a.options.length; i++) {
        if (a.options[i].value === l.value) { t.value = a.options[i].text; return; }
    }
    t.value = '';
}
