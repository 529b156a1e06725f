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
