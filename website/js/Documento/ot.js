// Funciones del cliente de la orden de trabajo (controles/doc/pop_cerrarot.ascx: cierre de la OT).

// "OT sin garantía": marcada deshabilita y vacía la fecha de garantía; desmarcada la habilita con la fecha sugerida
// que guarda el oculto (o el texto dado si no hay), como la deja el servidor al abrir el cierre.
function f_habilitartxtDef(idCheck, idFecha, texto, idOculto) {
    var chk = document.getElementById(idCheck), txt = document.getElementById(idFecha), hid = document.getElementById(idOculto);
    if (!chk || !txt) { return; }
    txt.disabled = chk.checked;
    // el oculto trae fecha y hora (CStr de la fecha): la caja lleva solo la fecha
    var fecha = hid && hid.value != '' ? hid.value.split(' ')[0] : texto;
    txt.value = chk.checked ? '' : fecha;
}

// Quién paga el cierre: "Otro" (valor -1) muestra la búsqueda del tercero que paga y exige su validador; el
// proveedor o el fabricante (su id de tercero) la esconden.
function otroCierreOT(idLista, idDiv, idValidador) {
    var lst = document.getElementById(idLista), div = document.getElementById(idDiv);
    if (!lst) { return; }
    var otro = lst.value == '-1';
    if (div) { div.style.display = otro ? '' : 'none'; }
    s_activarValidador(idValidador, otro);
}

// Detalle de los elementos no válidos de la OT ("(ejecutado/planeado) elemento" por línea) en el globo de ayuda.
function s_mostrarBocadilloElemento(e, texto) {
    s_mostrarBocadillo(e, texto);
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
