// Documentos: envío de correos de la ventana de cambio de estado (pop_cambiarEstado) y funciones de cliente de los
// formularios de documento que registran este archivo (solicitante, perfil).

// Solicitud: al elegir un subtipo de los que cargan el solicitante (ids separados por comas), nombre, cargo y correo son
// los del usuario.
function s_actualizarDocumento(idLista, ids, idSolicitante, idCargo, idEmail, nombre, cargo, email) {
    var d = document.getElementById(idLista);
    if (!d || (',' + ids + ',').indexOf(',' + d.value + ',') < 0) { return; }
    [[idSolicitante, nombre], [idCargo, cargo], [idEmail, email]].forEach(function (p) {
        var t = document.getElementById(p[0]);
        if (t) { t.value = p[1]; }
    });
}

// El estado elegido envía correos si está en la lista de estados con envío (ids separados por comas).
function correoContenido(lista, idsEnvios) {
    return !!lista && lista.value !== '' && (',' + idsEnvios + ',').indexOf(',' + lista.value + ',') >= 0;
}

// Las partes del envío (destinatarios, correos adicionales, adjuntos...) se ven solo si el estado elegido envía correos.
function agregarCorreo(id, idEstados, idsEnvios) {
    var e = document.getElementById(id);
    if (e) { e.style.display = correoContenido(document.getElementById(idEstados), idsEnvios) ? '' : 'none'; }
}

// Correos por defecto de las reglas de envío ("estrategia,estado,correo1,correo2;..."): la caja de correos adicionales
// toma los del estado elegido.
function correosPrecargados(porDefecto, caja, lista) {
    if (!caja || !lista) { return; }
    var correos = [];
    (porDefecto || '').split(';').forEach(function (regla) {
        var p = regla.split(',');
        if (p.length > 2 && p[1] === lista.value) { correos = correos.concat(p.slice(2).filter(function (c) { return c; })); }
    });
    caja.value = correos.join(',');
}

// Lista de destinatarios: la opción marcada del tipo de vista (dest = nombre, corr = correo, tipodest = grupo) muestra esa
// etiqueta en cada destinatario; las demás se ocultan.
function mostrarEsconderItem(idOpcion, tipo) {
    var op = document.getElementById(idOpcion), sufijo = { dest: 'lbl_destinatario', corr: 'lbl_correo', tipodest: 'lbl_tipodestinatario' }[tipo];
    if (!op || !sufijo) { return; }
    var ls = document.querySelectorAll('[id$="_' + sufijo + '"]');
    for (var i = 0; i < ls.length; i++) { ls[i].style.display = op.checked ? '' : 'none'; }
}

// Clic en un destinatario: su correo se agrega a la caja de correos adicionales (o se quita si ya estaba).
function cambiarTexto(caja, correo) {
    if (!caja || !correo) { return; }
    var cs = caja.value.split(',').map(function (c) { return c.trim(); }).filter(function (c) { return c; }), i = cs.indexOf(correo);
    if (i >= 0) { cs.splice(i, 1); } else { cs.push(correo); }
    caja.value = cs.join(',');
}

// Casilla "todos" de un grupo de adjuntos: marca o desmarca las casillas de su lista.
function s_checkTodopersonalizado(idChk, idLista) {
    var chk = document.getElementById(idChk), lista = document.getElementById(idLista);
    if (!chk || !lista) { return; }
    var cs = lista.querySelectorAll('input[type=checkbox]');
    for (var i = 0; i < cs.length; i++) { cs[i].checked = chk.checked; }
}

// Componente de radicación sin los ítems del padre: un estado que afecta el inventario (ids separados por comas) no se
// puede elegir; se muestra el aviso y la lista vuelve a la primera opción.
function s_estadoCerrada(idEstados, ids, idError) {
    var d = document.getElementById(idEstados), err = document.getElementById(idError);
    var cerrada = !!d && (',' + ids + ',').indexOf(',' + d.value + ',') >= 0;
    if (err) { err.style.display = cerrada ? '' : 'none'; }
    if (cerrada) { d.selectedIndex = 0; }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
