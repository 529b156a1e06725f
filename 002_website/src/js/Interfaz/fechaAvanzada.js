// Campos de fecha avanzada: formato hh:mm.
function f_formatoHora(txt) {
    if (!txt || !txt.value) { return; }
    var v = txt.value.replace(/[^0-9]/g, '');
    if (v.length >= 3) { txt.value = v.substring(0, v.length - 2) + ':' + v.substring(v.length - 2); }
}
