// Funciones generales del cliente que llaman las páginas (globo de ayuda, ventanas nuevas, llamados REST, números).

// Muestra el globo de ayuda (tbl_bocadillo, en controles/general/bocadillo.ascx) junto al puntero con el texto dado.
function s_mostrarBocadillo(e, texto) {
    var tbl = document.getElementById('tbl_bocadillo');
    if (!tbl) { return; }
    var td = document.getElementById('td_textoBocadillo');
    if (td) { td.innerHTML = texto; }
    e = e || window.event;
    var x = (e && e.pageX) ? e.pageX : 0, y = (e && e.pageY) ? e.pageY : 0;
    tbl.style.left = (x + 10) + 'px';
    tbl.style.top = (y + 10) + 'px';
    tbl.style.display = '';
    document.onmousedown = ocultar_bocadillo;
}

// Oculta el globo de ayuda.
function ocultar_bocadillo() {
    var tbl = document.getElementById('tbl_bocadillo');
    if (tbl) { tbl.style.display = 'none'; }
}

// Oculta el elemento con ese id.
function ocultar(id) {
    var el = document.getElementById(id);
    if (el) { el.style.display = 'none'; }
}

// Abre el formulario nuevo (forms/general/formNuevo.aspx) de una tabla: t = tipo (imp, col, com, exp, imp2...).
// El tipo y el 5.o argumento llegan ya armados como parte de la consulta ('item&d=7', '&id=12&qry=r=3|id=12'): van tal cual.
function popup_ventanaNuevo(tabla, tipo, p1, p2, p3) {
    var url = '../../forms/general/formNuevo.aspx?nc=' + encodeURIComponent(tabla || '') + (tipo ? '&t=' + tipo : '');
    if (p1) { url += '&p1=' + encodeURIComponent(p1); }
    if (p2) { url += '&p2=' + encodeURIComponent(p2); }
    if (p3) { url += p3; }
    window.open(url, '_blank', 'scrollbars=1,resizable=1,width=900,height=600');
}

// Igual que popup_ventanaNuevo, pero en otro sitio (sitio de reportes).
function popup_ventanaNuevoExterno(tabla, tipo, sitio) {
    var url = (sitio || '') + '/forms/general/formNuevo.aspx?nc=' + encodeURIComponent(tabla || '') + '&t=' + encodeURIComponent(tipo || '');
    window.open(url, '_blank', 'scrollbars=1,resizable=1,width=900,height=600');
}

// Llamado REST con XMLHttpRequest; devuelve el texto de la respuesta cuando es síncrono.
function consumirWSRest(url, metodo, datos, asincrono) {
    var xhr = new XMLHttpRequest();
    try {
        xhr.open(metodo || 'GET', url, asincrono === true);
        xhr.withCredentials = true;
        if (datos) { xhr.setRequestHeader('Content-Type', 'application/json'); }
        xhr.send(datos || null);
        return asincrono === true ? '' : xhr.responseText;
    } catch (ex) {
        return '';
    }
}

// Solo deja pasar dígitos (y el separador decimal si se permite) en una caja de texto; las cajas de fecha (txt_fecha de
// fechaAvanzada y fechaMobile, que no dan separador '') dejan pasar además la barra de dd/mm/aaaa.
function pulsaNumero(e, id, permiteNegativo, permiteDecimal, separador) {
    e = e || window.event;
    var c = e.which || e.keyCode;
    if (c < 32) { return true; }
    var ch = String.fromCharCode(c);
    if (ch >= '0' && ch <= '9') { return true; }
    if (separador === '' && ch === '/' && /txt_fecha$/.test(id)) { return true; }
    if (permiteDecimal !== false && ch === (separador || ',')) { return true; }
    if (permiteNegativo && ch === '-') { return true; }
    return false;
}

// Lista de textos por defecto (textoAvanzado) o de precios de lista (precioVentaItemDocumento): la muestra junto al icono pulsado.
function mostrartexdef(e, id) {
    var x = document.getElementById(id);
    if (!x) { return; }
    e = e || window.event;
    x.style.position = 'absolute';
    x.style.zIndex = 10;
    x.style.left = (e.pageX || 0) + 'px';
    x.style.top = (e.pageY || 0) + 'px';
    x.style.display = 'block';
}

// La misma lista en las ventanas de la OT: su posición viene en el estilo que le pone el control.
function mostrartexdefOT(e, id) { var x = document.getElementById(id); if (x) { x.style.display = 'block'; } }

// Árboles con casillas (actividades del reporte, temparios, repuestos del contrato, sucursales): el TreeView pinta cada
// nodo en una tabla con su casilla y, si tiene hijos, los pone en el div (o span) que sigue a esa tabla.
// Casilla del nodo (la de su tabla) y contenedor de sus hijos (el elemento que sigue a la tabla).
function f_chkNodo(tabla) { return tabla ? tabla.querySelector('input[type=checkbox]') : null; }
function f_divHijos(tabla) { var d = (tabla && tabla.tagName === 'TABLE') ? tabla.nextElementSibling : null; return (d && (d.tagName === 'DIV' || d.tagName === 'SPAN')) ? d : null; }

// Clic en un árbol: al marcar o desmarcar un nodo, sus hijos quedan igual y cada padre queda marcado solo si todos sus hijos
// lo están.
function HandleCheckbox(e) {
    e = e || window.event;
    var chk = e.target || e.srcElement;
    if (!chk || chk.tagName !== 'INPUT' || chk.type !== 'checkbox') { return; }
    var tabla = chk.closest('table'), hijos = f_divHijos(tabla);
    if (hijos) {
        var cs = hijos.querySelectorAll('input[type=checkbox]');
        for (var i = 0; i < cs.length; i++) { cs[i].checked = chk.checked; }
    }
    var arbol = chk.closest('[onclick*="HandleCheckbox"]'), div = tabla ? tabla.parentElement : null;
    while (div && div !== arbol && (!arbol || arbol.contains(div)) && f_divHijos(div.previousElementSibling) === div) {
        var padre = f_chkNodo(div.previousElementSibling);
        if (!padre) { break; }
        var todos = div.querySelectorAll('input[type=checkbox]'), marcados = div.querySelectorAll('input[type=checkbox]:checked');
        padre.checked = todos.length === marcados.length;
        div = div.previousElementSibling.parentElement;
    }
}

// Ventana emergente del servidor (controles/general/popup.ascx): la ubica y la muestra.
function ubicarPop(idTabla, idVisible, idX, idY, idPanel, ocultarScroll) {
    var tbl = document.getElementById(idTabla);
    if (!tbl) { return; }
    var x = document.getElementById(idX), y = document.getElementById(idY), v = document.getElementById(idVisible);
    tbl.style.position = 'absolute';
    tbl.style.display = '';
    if (x && x.value) { tbl.style.left = x.value; } else { tbl.style.left = '70px'; }
    if (y && y.value) { tbl.style.top = y.value; } else { tbl.style.top = '120px'; }
    if (v) { v.value = ''; }
    if (ocultarScroll === 'True') { document.body.style.overflow = 'hidden'; }
}

// Cierra la ventana emergente: oculta el fondo y la tabla y marca el estado para el servidor. Los validadores de la ventana cerrada dejan de validar: ya no detienen los demás botones de la página.
function cerrarPop(idModal, idTabla, idEstado, cerrado) {
    var t = document.getElementById(idTabla);
    if (t && window.Page_Validators) {
        for (var i = 0; i < Page_Validators.length; i++) { if (Page_Validators[i] && t.contains(Page_Validators[i])) { s_activarValidador(Page_Validators[i].id, false); } }
    }
    ocultar(idModal);
    ocultar(idTabla);
    var h = document.getElementById(idEstado);
    if (h) { h.value = 1; }
    document.body.style.overflow = '';
    return true;
}

// Atajos de teclado de las ventanas emergentes: shortcut.add('esc', función) la llama al pulsar esa tecla.
var shortcut = {
    add: function (tecla, fn) {
        var nombre = tecla.toLowerCase() === 'esc' ? 'escape' : tecla.toLowerCase();
        document.addEventListener('keydown', function (e) { if ((e.key || '').toLowerCase() === nombre) { fn(e); } });
    }
};

// Arrastre de una ventana emergente por su barra de título.
function dragStart(e, id) {
    var el = document.getElementById(id);
    if (!el) { return; }
    e = e || window.event;
    var dx = e.clientX - el.offsetLeft, dy = e.clientY - el.offsetTop;
    document.onmousemove = function (ev) { ev = ev || window.event; el.style.left = (ev.clientX - dx) + 'px'; el.style.top = (ev.clientY - dy) + 'px'; };
    document.onmouseup = function () { document.onmousemove = null; document.onmouseup = null; };
}

// Correos de las visitas de contrato pendientes (FormularioASPX emite iniciarVisitas() cuando hay un envío de correo de
// visitas configurado): pide el envío al método de página s_enviaCorreoVisitas una vez al día por navegador.
function iniciarVisitas() {
    var hoy = new Date().toISOString().substring(0, 10);
    if (document.cookie.indexOf('samm_correoVisitas=' + hoy) >= 0) { return; }
    if (typeof PageMethods === 'undefined' || !PageMethods.s_enviaCorreoVisitas) { return; }
    document.cookie = 'samm_correoVisitas=' + hoy + '; path=/';
    PageMethods.s_enviaCorreoVisitas(function () { }, function () { });
}

// Pone el foco en la caja dada (la de búsqueda de la página) al cargar.
function buscarFoco(formulario, id) { var e = document.getElementById(id); if (e) { try { e.focus(); } catch (x) { } } }

// Elemento por id o por nombre.
function MM_findObj(n) { return document.getElementById(n) || (document.getElementsByName(n) || [])[0] || null; }

// Navegador de la página: las ventanas del formulario nuevo ajustan su tamaño según sea de la familia IE o de las otras.
var g_browser = { isIE: /MSIE|Trident/.test(navigator.userAgent) };
g_browser.isNS = !g_browser.isIE;

// Foco del formulario en el control dado (preferencia samm_focusForm).
function DoFocusControl(id) { var e = document.getElementById(id); if (e && e.focus) { e.focus(); } }

// Imagen de un botón al pasar el ratón (MM_swapImage) y la de antes al salir (MM_swapImgRestore).
function MM_swapImage(id, x, src) { var e = MM_findObj(id); if (e) { e.__srcAntes = e.src; e.src = src; window.__imgCambiada = e; } }
function MM_swapImgRestore() { var e = window.__imgCambiada; if (e && e.__srcAntes) { e.src = e.__srcAntes; } window.__imgCambiada = null; }

// Enlace de un grupo (liquidación de alquiler): muestra u oculta la celda de su detalle.
function s_mostrarcontrol(id) { var e = document.getElementById(id); if (e) { e.style.display = e.style.display == 'none' ? '' : 'none'; } }

// Activa o desactiva un validador de ASP.NET (Mono no trae ValidatorEnable: usa su marca _enabled).
function s_activarValidador(id, activo) {
    var v = document.getElementById(id);
    if (!v) { return; }
    if (typeof ValidatorEnable == 'function') { ValidatorEnable(v, activo); return; }
    v._enabled = activo; v.enabled = activo ? 'True' : 'False';
    if (!activo) { v.isvalid = true; v.style.display = 'none'; }
}
// ValidatorEnable de ASP.NET, que Mono no trae y que llaman la ventana de cambio de estado (validador de correos) y la de
// crear visita: activa o desactiva el validador dado (el elemento) con la misma marca que s_activarValidador.
function ValidatorEnable(v, activo) {
    if (!v) { return; }
    activo = activo !== false; v._enabled = activo; v.enabled = activo ? 'True' : 'False';
    if (!activo) { v.isvalid = true; v.style.display = 'none'; }
}

// Mantiene en el servidor el estado de vista de la página abierta (FormularioASPX emite startTimers() y deja en viewClientID
// el campo oculto con el número de la página): cada cinco minutos se lo pide al método de página s_mantvs.
function startTimers() {
    if (window.msgTimer) { return; }
    window.msgTimer = window.setInterval(function () {
        var h = document.getElementsByName(typeof viewClientID == 'undefined' ? '__VIEWSTATE_INDEX_KEY' : viewClientID)[0];
        if (h && typeof PageMethods !== 'undefined' && PageMethods.s_mantvs) { PageMethods.s_mantvs(h.value, function () { }, function () { }); }
    }, 300000);
}

// Números de las cajas en la cultura del sitio (es-CO: coma decimal, punto de miles) y de vuelta.
function f_dbl_numero(texto) {
    var s = String(texto || '').trim();
    if (s.indexOf(',') >= 0) { s = s.replace(/\./g, '').replace(',', '.'); }
    return parseFloat(s) || 0;
}
function f_str_numero(n) { return String(Math.round(n * 100) / 100).replace('.', ','); }
function f_str_valor(id) { var e = document.getElementById(id); return e ? (e.value !== undefined ? e.value : e.innerHTML) : ''; }
function s_ponerValor(id, valor) { var e = document.getElementById(id); if (!e) { return; } if (e.value !== undefined) { e.value = valor; } else { e.innerHTML = valor; } }

// Horómetro inicial y final (producción de alquiler, turnos): la diferencia va a la etiqueta o caja dada.
function obtenerdirerencias(idInicial, idFinal, idDiferencia) { s_ponerValor(idDiferencia, f_str_numero(f_dbl_numero(f_str_valor(idFinal)) - f_dbl_numero(f_str_valor(idInicial)))); }
function calcularDiferencia(idInicial, idFinal, idTotal, horasEsperadas) { obtenerdirerencias(idInicial, idFinal, idTotal); }

// Repuesto del contrato: saldo = cantidad - consumida.
function calcularSaldo(idCantidad, idConsumida, idSaldo) { obtenerdirerencias(idConsumida, idCantidad, idSaldo); }

// Detalle de pagos: el valor de la fila es el horómetro por el valor de la hora.
function recalcularValorPago(idHorometro, valorHora, idValor) { s_ponerValor(idValor, f_str_numero(f_dbl_numero(f_str_valor(idHorometro)) * f_dbl_numero(valorHora))); }

// Lista de chequeo de la OT: marcada la casilla, la fecha de arriba se copia en la fecha de cada fila.
function CopiarFechas(idCasilla, idFecha, ids) {
    var c = document.getElementById(idCasilla);
    if (c && c.checked) { for (var i = 0; i < ids.length; i++) { s_ponerValor(ids[i], f_str_valor(idFecha)); } }
}

// Liquidación de alquiler: la fecha cambiada se copia en las fechas dadas (ids separados por comas).
function s_aplicarAtodasFechas(idFecha, ids) { (ids || '').split(',').forEach(function (id) { if (id) { s_ponerValor(id, f_str_valor(idFecha)); } }); }

// Fila que se ve solo con la casilla marcada (contratos del preventivo) o con la opción dada.
function mostrarlistacontrato(chk, idFila) { var f = document.getElementById(idFila); if (f) { f.style.display = chk.checked ? '' : 'none'; } }
function validar_proyeccion(marcado, elemento) { if (elemento) { elemento.style.display = marcado ? '' : 'none'; } }
function f_str_valorLista(idLista) { var r = document.querySelector('#' + idLista + ' input:checked'); return r ? r.value : ''; }

// Comentario del documento: las opciones del recordatorio se ven al aplazarlo (valor 0), no al cerrarlo (1).
function verRecordar(idLista, idFila) { var f = document.getElementById(idFila); if (f) { f.style.display = f_str_valorLista(idLista) == '0' ? '' : 'none'; } }

// Recordatorio: aplazar (0) muestra la fecha, con la del recordatorio; cerrar (1) la oculta y deja la de hoy, que pasa el rango.
function habilitarFecha(idLista, idFila, idFecha, fechaRecordar, hoy) {
    var aplazar = f_str_valorLista(idLista) == '0', f = document.getElementById(idFila);
    if (f) { f.style.display = aplazar ? '' : 'none'; }
    s_ponerValor(idFecha, (aplazar ? fechaRecordar : hoy).split(' ')[0]);
}

// Aceptar del recordatorio: la opción elegida queda en el oculto que lee el servidor.
function verVLRrecordar(idLista, idOculto) { var v = f_str_valorLista(idLista); if (v !== '') { s_ponerValor(idOculto, v); } return true; }

// Programación de disponibilidad desde una OT: el motivo se pide solo para los tipos que no son la OT (valor 3).
function mostrarMotivoRBL(idLista, idFila) { var f = document.getElementById(idFila); if (f) { f.style.display = f_str_valorLista(idLista) == '3' ? 'none' : ''; } }

// Evento de disponibilidad: con la caja del horómetro vacía sugiere la lectura anterior; las del día quedan en su ayuda
// (el oculto trae 'anterior-lectura (fecha)-...').
function sugerirHorometro(hora, idHorometro, idOculto) {
    var t = document.getElementById(idHorometro), d = f_str_valor(idOculto).split('-');
    if (!t) { return; }
    if (t.value === '' && d[0] !== '') { t.value = d[0]; }
    t.title = d.slice(1).join(' ');
}

// Componente: la posición sugerida es el nombre de las dimensiones X, Y y Z elegidas.
function sugerirNombrePosicion(idX, idY, idZ, idPosicion) {
    var n = [idX, idY, idZ].map(function (id) { var l = document.getElementById(id); return l && l.selectedIndex >= 0 && parseInt(l.value, 10) > 0 ? l.options[l.selectedIndex].text : ''; });
    s_ponerValor(idPosicion, n.filter(function (s) { return s !== ''; }).join('-'));
}

// Precio de lista elegido en el ítem: pares (id de caja, valor); con número impar de argumentos, el último id recibe el
// segundo valor (el precio).
function asignarPrecio() {
    for (var i = 0; i + 1 < arguments.length; i += 2) { if (arguments[i]) { s_ponerValor(arguments[i], arguments[i + 1]); } }
    if (arguments.length % 2 == 1 && arguments[arguments.length - 1]) { s_ponerValor(arguments[arguments.length - 1], arguments[1]); }
}

// Pregunta antes de borrar.
function confirmar(texto) { return confirm(texto); }

// Despacho de equipos: el botón se deshabilita tras el clic (después de que parta el envío) para no despachar dos veces.
function deshabilitarControl(b) { window.setTimeout(function () { b.disabled = true; }, 0); return true; }

// Apariencia: el número de registros por grilla no pasa del límite (maxRegistrosGrilla).
function valueH_changed(valor, limite) { s_limitarCaja('_txt_horizontal', valor, limite); }
function valueV_changed(valor, limite) { s_limitarCaja('_txt_vertical', valor, limite); }
function s_limitarCaja(sufijo, valor, limite) {
    var t = document.querySelector('input[id$="' + sufijo + '"]'), v = parseInt(valor, 10) || 1, l = parseInt(limite, 10) || v;
    if (t) { t.value = v > l ? l : v; }
}

// Listas Sí/No que se excluyen (perfil para cliente o para proveedor): al elegir Sí en una, la otra queda en No.
function cambiarperfil(idLista, idOtra) {
    if (idLista === idOtra) { return; }
    var si = document.getElementById(idLista + '_0'), no = document.getElementById(idOtra + '_1');
    if (si && si.checked && no) { no.checked = true; }
}

// Buscar documentos o reportes: con texto escrito en la búsqueda del subtipo, aún sin elegir, Aceptar queda deshabilitado
// hasta que la búsqueda lo resuelva (la vuelta del servidor lo pinta de nuevo).
function deshabilitarBoton(idCaja, idBoton) { var t = document.getElementById(idCaja), b = document.getElementById(idBoton); if (b) { b.disabled = !!(t && t.value !== ''); } }

// Comentario del documento: el enlace de información se ve con un contacto elegido (modo 1, al cambiar la lista); al
// pulsarlo (modo 0) muestra en el globo los datos del contacto, que trae la lista oculta de datos con el mismo id.
function infoContactos(idContactos, idDatos, modo, idEnlace, texto) {
    var c = document.getElementById(idContactos), d = document.getElementById(idDatos), a = document.getElementById(idEnlace);
    if (!c) { return false; }
    if (modo == 1) { if (a) { a.style.display = c.value !== '' ? '' : 'none'; } return true; }
    for (var i = 0; d && i < d.options.length; i++) { if (d.options[i].value === c.value && c.value !== '') { s_mostrarBocadillo(window.event, d.options[i].text); } }
    return false;
}

// Tecla de las cajas con AutoPostBack, que Mono emite (onkeypress) y no trae: Enter deja la caja, lo que lanza su cambio
// (su postback, una sola vez), en lugar de enviar el formulario con el botón por defecto; las demás teclas siguen.
function WebForm_TextBoxKeyHandler(e) {
    e = e || window.event;
    var t = e.target || e.srcElement;
    if ((e.which || e.keyCode) != 13 || !t) { return true; }
    t.blur();
    return false;
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
