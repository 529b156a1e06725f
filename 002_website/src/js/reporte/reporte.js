// Funciones del reporte técnico (forms/ort/ort_reporteTecnico.aspx) que llama su formulario.

// Guarda la posición del navegador (latitud, longitud) en los campos ocultos del reporte.
function obtenerCoordenadas(idLatitud, idLongitud) {
    if (!navigator.geolocation) { return; }
    navigator.geolocation.getCurrentPosition(function (p) {
        var y = document.getElementById(idLatitud), x = document.getElementById(idLongitud);
        if (y) { y.value = p.coords.latitude; }
        if (x) { x.value = p.coords.longitude; }
    }, function () { });
}

// Deja en el campo oculto los técnicos marcados en la lista (su atributo dvalue), separados por coma.
function s_establecerSeleccionados(idLista, idOculto) {
    var lista = document.getElementById(idLista), oculto = document.getElementById(idOculto);
    if (!lista || !oculto) { return; }
    var ids = [];
    var casillas = lista.getElementsByTagName('input');
    for (var i = 0; i < casillas.length; i++) {
        if (casillas[i].checked) { ids.push(casillas[i].parentNode.getAttribute('dvalue') || casillas[i].value); }
    }
    oculto.value = ids.join(',');
}
