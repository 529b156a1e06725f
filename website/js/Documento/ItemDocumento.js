// Ítems del documento (forms/doc/itemDocumento.aspx): funciones de cliente que la página nombra. Las filas de la grilla
// no llevan id; sus controles sí: <id de la fila>_<control> (fila = <grilla>_ctl02, _ctl03...).
function f_fila(idGrilla, i) { return idGrilla + '_ctl' + (i + 2 < 10 ? '0' : '') + (i + 2); }
function f_texto(id) { var e = document.getElementById(id); return e ? (e.innerText || e.textContent || '').trim() : ''; }

// Al terminar de cargar la página: los ítems superiores (categorías) se muestran con sus hijos debajo; no hay nada que preparar.
function InitItemsSuperiores() { }

// Cantidad mayor que la existencia de la bodega: la caja se marca en rojo.
function validarExistencia(existencia, idTxt) {
    var t = document.getElementById(idTxt);
    if (!t) { return; }
    var cant = parseFloat((t.value || '0').replace(',', '.')), exis = parseFloat(String(existencia).replace(',', '.'));
    t.className = cant > exis ? 'txt_numeroGrilla_rojo' : 'txt_numeroGrilla';
}

// Casilla del encabezado: marca o desmarca la casilla de cada fila.
function habilitarTodosItems(chk, idGrilla, filas) {
    for (var i = 0; i < filas; i++) {
        var c = document.getElementById(f_fila(idGrilla, i) + '_chb_habilitar');
        if (c && !c.disabled && c.checked != chk.checked) { c.click(); }
    }
}

// Casilla de un ítem superior: habilita o bloquea las cajas de texto de su fila y de las filas hijas que le siguen.
function s_habilitarTXTItem(idChk, idItem, idFila, filas, nivel) {
    var chk = document.getElementById(idChk), idGrilla = idFila.replace(/_ctl\d+$/, '');
    var desde = parseInt(idFila.match(/_ctl(\d+)$/)[1], 10) - 2;
    for (var i = desde; i < filas; i++) {
        var f = f_fila(idGrilla, i);
        if (i > desde && f_texto(f + '_lbl_id_itemDoc') != String(idItem)) { continue; }
        var cajas = document.querySelectorAll('[id^="' + f + '_"] input[type=text], input[type=text][id^="' + f + '_"]');
        for (var j = 0; j < cajas.length; j++) { cajas[j].disabled = !chk.checked; }
    }
}

// Casilla de un ítem hijo: la del ítem superior queda marcada solo si todas sus filas hijas lo están.
function s_editarCheckPadre(idFila, filas) {
    var idGrilla = idFila.replace(/_ctl\d+$/, ''), padre = f_texto(idFila + '_lbl_id_itemDoc'), todas = true, chkPadre = null;
    for (var i = 0; i < filas; i++) {
        var f = f_fila(idGrilla, i), c = document.getElementById(f + '_chb_habilitar');
        if (f_texto(f + '_lbl_id') == padre) { chkPadre = c; }
        else if (f_texto(f + '_lbl_id_itemDoc') == padre && c && !c.checked) { todas = false; }
    }
    if (chkPadre) { chkPadre.checked = todas; }
}
