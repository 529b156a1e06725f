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

// El id elegido en la lista va al oculto que lee el servidor (hdi_drpselect) y, si se da, a otro oculto de la página.
function s_asignardrpseleccionado(idListado, idOculto, idOtro) {
    var l = document.getElementById(idListado);
    if (!l) { return; }
    [idOculto, idOtro].forEach(function (id) { var h = id ? document.getElementById(id) : null; if (h) { h.value = l.value; } });
}

// El id elegido en la lista queda en hdd_id (lo leen editar y nuevo); editar se muestra solo con un registro elegido.
function establecerSeleccionEnHdd(idOculto, idListado, idEditar, idEditarLista) {
    var l = document.getElementById(idListado), h = document.getElementById(idOculto);
    if (!l || !h) { return; }
    h.value = l.value;
    [idEditar, idEditarLista].forEach(function (id) { var b = document.getElementById(id); if (b) { b.style.display = parseInt(l.value, 10) > 0 ? '' : 'none'; } });
}

// Nuevo registro desde la búsqueda: el id que haya quedado elegido se borra (la ventana nueva devuelve el del creado).
function establecerHdd(idOculto) { var h = document.getElementById(idOculto); if (h) { h.value = ''; } }

// Editar el registro elegido en la ventana del formulario nuevo de su tabla.
function ejecutarEdicion(idOculto, tabla, nx) {
    var h = document.getElementById(idOculto);
    if (!h || !(parseInt(h.value, 10) > 0)) { return false; }
    popup_ventanaNuevo(tabla, '', '', '', '&id=' + h.value + '&nx=' + nx);
    return false;
}
var ejecutarEdicionpestana = ejecutarEdicion;

// Enter en la caja de búsqueda pulsa el botón buscar dado.
function s_asignaEventoEnterBUS(e, idBoton) {
    e = e || window.event;
    if ((e.which || e.keyCode) !== 13) { return true; }
    var b = document.getElementById(idBoton);
    if (b) { b.click(); }
    if (e.preventDefault) { e.preventDefault(); }
    return false;
}
function eventoClick() { return true; }

// Posición del desplazamiento de la página (la búsqueda la guarda para volver a ella); al abrirse la búsqueda la página
// vuelve arriba, donde se ubica su ventana.
function getXTotal() { return window.pageXOffset || document.documentElement.scrollLeft || 0; }
function getYTotal() { return window.pageYOffset || document.documentElement.scrollTop || 0; }
function s_maximizar() { window.scrollTo(0, 0); }
// Casilla de una fila de la búsqueda múltiple: la cantidad de seleccionados sube o baja en uno.
function validar_checkBox(marcado, cantidad) { return (parseInt(cantidad, 10) || 0) + (marcado ? 1 : -1); }

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
