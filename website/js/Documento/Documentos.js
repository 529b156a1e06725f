// Documentos: funciones de cliente compartidas por las páginas de documentos y la página de inicio.
function s_verAdjunto(url) { window.open(url, '_blank'); }

// Cotización y orden de compra: la tasa de cambio (TRM) se muestra cuando el documento tiene moneda; sin argumento toma la
// moneda elegida en la lista de monedas de la página.
function TRMmostrar(idMoneda) {
    if (idMoneda === undefined) { var d = document.querySelector('select[id$="bus_moneda_drpListado"]'); idMoneda = d ? d.value : 0; }
    var ver = parseInt(idMoneda, 10) > 0;
    ['_lbl_trm', '_txt_trm'].forEach(function (s) {
        var e = document.querySelector('[id$="' + s + '"]');
        if (e) { e.style.display = ver ? '' : 'none'; }
    });
}
var TRMmostrarComprar = TRMmostrar, TRMmostrarN = TRMmostrar;

// Requisición y orden de compra: al elegir un subtipo de los que cargan el solicitante (ids separados por comas), el
// solicitante es el usuario.
function s_actualizarDocumentoOC(idLista, ids, idSolicitante, nombre) {
    var d = document.getElementById(idLista), t = document.getElementById(idSolicitante);
    if (d && t && (',' + ids + ',').indexOf(',' + d.value + ',') >= 0) { t.value = nombre; }
}

// Ventana de cambio de estado (pop_cambiarEstado): al elegir un estado se ajusta lo que pide y muestra. Las listas ocultas
// (colores, orden, descripción, inventario) van en el mismo orden que la lista de estados.
var g_codigosEstados = {};
function cargarcodigoestados(lista) {
    g_codigosEstados = {};
    for (var i = 0; i < lista.length; i++) { var p = String(lista[i]).split('-'); g_codigosEstados[p[0]] = p.slice(1).join('-'); }
}
function f_valorEstado(idLista) { var e = document.getElementById(idLista); return e ? e.value : ''; }
function f_textoParalelo(idLista, idParalela) {
    var e = document.getElementById(idLista), p = document.getElementById(idParalela);
    return e && p && p.options[e.selectedIndex] ? p.options[e.selectedIndex].text : '';
}
function f_bol_enLista(valor, lista) { return valor !== '' && (',' + lista + ',').indexOf(',' + valor + ',') >= 0; }
function s_mostrarFila(id, ver) { var e = document.getElementById(id); if (e) { e.style.display = ver ? '' : 'none'; } }
// Notas y motivo son obligatorios solo para los estados que lo piden (ids separados por comas).
function HabilitarCamposObligatorios(idEstados, idsObservacion, idsMotivo, idRfvMotivo, idRfvNotas) {
    var estado = f_valorEstado(idEstados);
    s_activarValidador(idRfvNotas, f_bol_enLista(estado, idsObservacion));
    s_activarValidador(idRfvMotivo, f_bol_enLista(estado, idsMotivo));
}
// Motivos del estado elegido: los de la lista completa cuyo valor es "<motivo>_<estado>".
function CargarHijo_v2(idEstados, idMotivos, idTotal, idMotivoElegido) {
    var estado = f_valorEstado(idEstados), motivos = document.getElementById(idMotivos), total = document.getElementById(idTotal);
    if (!motivos || !total) { return; }
    motivos.options.length = 0;
    for (var i = 0; i < total.options.length; i++) {
        var p = total.options[i].value.split('_');
        if (p[1] == estado) { motivos.options[motivos.options.length] = new Option(total.options[i].text, p[0] == '0' ? '' : p[0]); }
    }
    var h = document.getElementById(idMotivoElegido);
    if (h) { h.value = motivos.value; }
}
// Aviso cuando el estado elegido va antes (orden menor) que el actual.
function validarOrdenEstado(idEstados, idOrden, idAviso, ordenActual) {
    var orden = parseInt(f_textoParalelo(idEstados, idOrden), 10) || 0;
    s_mostrarFila(idAviso, f_valorEstado(idEstados) !== '' && orden < ordenActual);
}
function establecerColorEstado(idEstados, idColores, idPanel) {
    var p = document.getElementById(idPanel);
    if (p) { p.style.backgroundColor = f_textoParalelo(idEstados, idColores) || '#FFFFFF'; }
}
function estableceDescripcionEstado(idEstados, idDescripciones, idEtiqueta) {
    var l = document.getElementById(idEtiqueta);
    if (l) { l.innerHTML = ''; l.appendChild(document.createTextNode(f_textoParalelo(idEstados, idDescripciones))); }
}
// Fila que solo aplica a un estado de código dado (CAN, CER...).
function mostrarSeccion(idEstados, idFila, codigo) { s_mostrarFila(idFila, g_codigosEstados[f_valorEstado(idEstados)] == codigo); }
// La tasa de cambio se pide cuando el estado afecta el inventario.
function mostrarTRM(idEstados, idInventario, idFila) { var t = f_textoParalelo(idEstados, idInventario).toLowerCase(); s_mostrarFila(idFila, t == 'true' || t == '1'); }
function validarNumeroDeMotivos(idMotivos, idFila) { var m = document.getElementById(idMotivos); s_mostrarFila(idFila, m && m.options.length > 1); }
// Reportes a imprimir del estado elegido ("estado=reporte|..."): marca sus casillas en la lista.
function s_seleccionarReporte(idEstados, idLista, reportesXestado) {
    var estado = f_valorEstado(idEstados), marcar = {};
    (reportesXestado || '').split('|').forEach(function (p) { var kv = p.split('='); if (kv[0] == estado) { marcar[kv[1]] = true; } });
    var lista = document.getElementById(idLista), cajas = lista ? lista.querySelectorAll('input[type=checkbox]') : [];
    for (var i = 0; i < cajas.length; i++) { cajas[i].checked = !!marcar[cajas[i].value]; }
}
// Notas del cambio de estado: no pasan del largo que guarda la base.
function maxCaracteres(caja, e, maximo) {
    if (caja.value.length > maximo) { caja.value = caja.value.substring(0, maximo); }
    return !(e && e.type == 'keypress' && caja.value.length >= maximo);
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
