// Funciones de los formularios de las páginas con grilla.
function restaurar_enter() { return true; }

// Tercero: con solo "prospecto" marcado (ningún otro tipo en 1) los datos de cliente dejan de ser obligatorios y el
// contacto pasa a serlo; con cualquier otro tipo vuelven a serlo (lo mismo que s_cambiarEstilo en el servidor).
function obligatoriosTipoTercero(cliente, proveedor, fabricante, transportador, prospecto, rfvNombreCorto, rfvDireccion,
    rfvCliente, rfvProveedor, rfvTransportador, rfvFabricante, rfvNit, valZona, valEstado, valNaturaleza, rfvContacto,
    lblNombreCorto, lblNit, lblZona, lblEstado, lblNaturaleza, lblDireccion, lblContacto, lblCliente, lblFabricante,
    lblProveedor, lblTransportador, revNit, trCrearDocumento, rfvZona, rfvEstado, rfvNaturaleza) {
    var valor = function (id) { var m = document.querySelector('#' + id + ' input:checked'); return m ? m.value : ''; };
    var soloProspecto = valor(prospecto) == '1' && [cliente, proveedor, fabricante, transportador].every(function (id) { return valor(id) != '1'; });
    [rfvNombreCorto, rfvDireccion, rfvCliente, rfvProveedor, rfvTransportador, rfvFabricante, rfvNit, valZona, valEstado, valNaturaleza,
        revNit, rfvZona, rfvEstado, rfvNaturaleza].forEach(function (id) {
        var v = document.getElementById(id);
        if (v && typeof ValidatorEnable == 'function') ValidatorEnable(v, !soloProspecto);
    });
    var c = document.getElementById(rfvContacto);
    if (c && typeof ValidatorEnable == 'function') ValidatorEnable(c, soloProspecto);
    [lblNombreCorto, lblNit, lblZona, lblEstado, lblNaturaleza, lblDireccion, lblCliente, lblFabricante, lblProveedor, lblTransportador].forEach(function (id) {
        var l = document.getElementById(id);
        if (l) l.className = soloProspecto ? 'lbl' : 'lblobligatorio';
    });
    var lc = document.getElementById(lblContacto);
    if (lc) lc.className = soloProspecto ? 'lblobligatorio' : 'lbl';
}

// Equipo: con la casilla del nombre automático marcada la caja del nombre queda bloqueada y muestra el texto de la casilla
// (vacía si el oculto ya trae el nombre generado), como s_controlesEdicion en el servidor; desmarcada se habilita con el
// nombre que guarda el oculto, para escribir otro.
function f_deshabilitartxt(chk, txt, texto, hid) {
    var c = document.getElementById(chk), t = document.getElementById(txt), h = document.getElementById(hid);
    if (!c || !t) return;
    var nombre = h ? h.value : '';
    t.disabled = c.checked;
    t.value = c.checked ? (nombre == '' ? texto : '') : nombre;
}

// Atributo: el primer botón de "es variable" (valor 1) muestra el elemento (etiqueta o caja del valor mínimo o máximo);
// sin él lo esconde, como s_esconderSegunEnlaceEsVariable en el servidor.
function esconderSegunEsVariableAtributo(esVariable, elemento) {
    if (elemento) elemento.style.display = esVariable ? '' : 'none';
}

// Barra de herramientas de los documentos (los llaman las páginas de documentos): guardar con Enter y fecha límite.
// Enter sobre el botón de guardar (o aceptar): borra el mensaje anterior y pulsa el botón, que guarda con sus
// validadores; el Enter no sigue al formulario (evita el envío por otro botón y el error de foco). Las demás teclas
// siguen su curso.
function eval_enter(e, idBoton, idMensaje) {
    e = e || window.event;
    if ((e.keyCode || e.which) != 13) { return true; }
    var lbl = idMensaje ? document.getElementById(idMensaje) : null, btn = document.getElementById(idBoton);
    if (lbl) { lbl.innerHTML = ''; }
    if (btn && !btn.disabled) { btn.click(); }
    return false;
}

// Al cambiar la fecha del documento, la fecha límite se corre los mismos días que la fecha se movió respecto a su
// copia (la fecha con la que el servidor calculó el límite), y la copia queda con la fecha nueva. Fechas dd/mm/aaaa.
function recalcularFechaLimite(idFecha, idFechaLimite, idFechaCopia) {
    var fecha = document.getElementById(idFecha), limite = document.getElementById(idFechaLimite), copia = document.getElementById(idFechaCopia);
    if (!fecha || !limite || !copia) { return; }
    var leer = function (texto) {
        var m = /^(\d{1,2})\/(\d{1,2})\/(\d{4})/.exec(texto || '');
        return m ? new Date(+m[3], m[2] - 1, +m[1]) : null;
    };
    var nueva = leer(fecha.value), anterior = leer(copia.value), fin = leer(limite.value);
    if (!nueva) { return; }
    if (anterior && fin) {
        fin.setDate(fin.getDate() + Math.round((nueva - anterior) / 86400000));
        limite.value = ('0' + fin.getDate()).slice(-2) + '/' + ('0' + (fin.getMonth() + 1)).slice(-2) + '/' + fin.getFullYear();
    }
    copia.value = fecha.value;
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
