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

// En búsqueda o consulta el atributo no esconde nada: el elemento (etiqueta o caja del valor mínimo o máximo) queda a la vista.
function noEsconderBuscarEsVariableAtributo(elemento) {
    if (elemento) elemento.style.display = '';
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
