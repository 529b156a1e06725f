// Árbol de sucursales de un contacto y otras funciones de cliente de las páginas que registran este archivo (quién paga,
// reporte técnico); la casilla de los árboles (HandleCheckbox) está en general.js.

// Árbol de sucursales de un contacto: como HandleCheckbox, y solo cuando el clic cae dentro de ese árbol.
function HandleCheckboxContacto(e, arbol) {
    e = e || window.event;
    var t = e.target || e.srcElement;
    if (arbol && arbol.contains && !arbol.contains(t)) { return; }
    HandleCheckbox(e);
}

// Número de una caja o etiqueta (acepta coma decimal); vacío es 0.
function f_num(id) {
    var e = document.getElementById(id);
    var v = e ? (e.value !== undefined && e.tagName === 'INPUT' ? e.value : (e.innerText || e.textContent)) : '';
    v = String(v || '').replace(/[^\d,.\-]/g, '').replace(',', '.');
    return parseFloat(v) || 0;
}

// Quién paga: diferencia de la fila. En '%' es 100 menos las tres partes; en '$' es el total menos los tres valores.
function CalcularDifQuienPaga(idCliente, idProveedor, idOtro, idDiferencia, modo, idTotal) {
    var suma = f_num(idCliente) + f_num(idProveedor) + f_num(idOtro), lbl = document.getElementById(idDiferencia);
    if (!lbl) { return; }
    var dif = modo === '%' ? Math.round((100 - suma) * 10) / 10 + ' %' : ' $  ' + Math.round((f_num(idTotal) - suma) * 100) / 100;
    lbl.innerText = dif;
}

// Quién paga: en la caja de salarios mínimos de una parte (cli, pro, otr) se escribe cuántos salarios paga; su valor es ese
// número por el salario mínimo de la página, y la diferencia de la fila se recalcula.
function SalarioMinimo(idCliente, idProveedor, idOtro, idDiferencia, modo, idTotal, idSalario, idCaja, parte) {
    var destino = { cli: idCliente, pro: idProveedor, otr: idOtro }[parte], t = document.getElementById(destino);
    if (!t) { return; }
    t.value = Math.round(f_num(idCaja) * f_num(idSalario) * 100) / 100;
    CalcularDifQuienPaga(idCliente, idProveedor, idOtro, idDiferencia, modo, idTotal);
}

// Quién paga: la casilla de un ítem sin catálogo habilita las cajas de su fila y de sus ítems hijos (filas cuyo padre es
// idItem): las de porcentaje (modo 0) o, si no, las de valor y salarios mínimos, como las lee el guardado.
function s_habilitarTXT(idChk, idItem, idFila, filas, modo) {
    var chk = document.getElementById(idChk), idGrilla = idFila.replace(/_ctl\d+$/, '');
    var cajas = modo == 0 ? [''] : ['Valor', 'Salariominimo'];
    for (var i = 0; i < filas; i++) {
        var f = idGrilla + '_ctl' + (i + 2 < 10 ? '0' : '') + (i + 2), padre = document.getElementById(f + '_lbl_id_itemPadre');
        if (f !== idFila && !(padre && (padre.innerText || padre.textContent) == String(idItem))) { continue; }
        ['txt_cliente', 'txt_proveedor', 'txt_otro'].forEach(function (n) {
            cajas.forEach(function (s) { var c = document.getElementById(f + '_' + n + s); if (c) { c.disabled = !chk.checked; } });
        });
    }
}

// Reporte técnico: "seleccionar todo" marca o desmarca todas las casillas de la lista de OTs.
function checkTodo(idChk, idLista) {
    var chk = document.getElementById(idChk), lista = document.getElementById(idLista);
    if (!chk || !lista) { return; }
    var cs = lista.querySelectorAll('input[type=checkbox]');
    for (var i = 0; i < cs.length; i++) { cs[i].checked = chk.checked; }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
