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

// Valor de una variable fuera de sus límites (máximo, mínimo): la caja se marca en rojo con el intervalo como ayuda.
function validarIntervaloAtributo(idCaja, maximo, minimo) {
    var caja = document.getElementById(idCaja);
    if (!caja) { return true; }
    var n = function (v) { return parseFloat(String(v).replace(',', '.')); };
    var valor = n(caja.value), mx = n(maximo), mn = n(minimo);
    var fuera = caja.value !== '' && !isNaN(valor) && mx > mn && (valor > mx || valor < mn);
    caja.style.color = fuera ? 'red' : '';
    caja.title = fuera ? mn + ' - ' + mx : '';
    return !fuera;
}

// Reporte del técnico (interfaces/servicio/reporte.aspx): la página se muestra en las columnas elegidas en rbl_columnas,
// que se guardan en txt_columnasH para las devoluciones siguientes.
function validarColumnas() {
    var oculto = document.getElementById('txt_columnasH'), lista = document.getElementById('rbl_columnas');
    var marcado = lista ? lista.querySelector('input:checked') : null;
    if (marcado && oculto) { oculto.value = marcado.value; }
    var n = parseInt(oculto ? oculto.value : '', 10);
    var forma = document.getElementById('frm_main');
    if (forma) { forma.style.columnCount = n > 1 ? n : ''; }
}

// Autocompletar de la caja idCaja con las filas de la tabla (JSON {tabla: [filas]}): la lista muestra la columna
// descripcion; al elegir una, el campo idOculto recibe "valor|posición|descripción" y la página se devuelve (AutoPostBack).
function autocompletarControl(idCaja, json, tabla, idOculto, valor, descripcion) {
    var caja = document.getElementById(idCaja), oculto = document.getElementById(idOculto);
    if (!caja || !oculto) { return; }
    var datos = JSON.parse(json || '{}'), filas = datos[tabla];
    if (!filas) { for (var k in datos) { filas = datos[k]; break; } }
    filas = filas || [];
    var lista = document.getElementById(idCaja + '_lista') || document.createElement('datalist');
    lista.id = idCaja + '_lista';
    lista.innerHTML = '';
    for (var i = 0; i < filas.length; i++) {
        if (filas[i][descripcion] == null || filas[i][descripcion] === '') { continue; }
        var op = document.createElement('option');
        op.value = filas[i][descripcion];
        lista.appendChild(op);
    }
    caja.parentNode.appendChild(lista);
    caja.setAttribute('list', lista.id);
    caja.setAttribute('autocomplete', 'off');
    caja.onchange = function () {
        for (var j = 0; j < filas.length; j++) {
            if (String(filas[j][descripcion]) === caja.value) {
                oculto.value = filas[j][valor] + '|' + j + '|' + filas[j][descripcion];
                if (oculto.onchange) { oculto.onchange(); }
                return;
            }
        }
    };
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
