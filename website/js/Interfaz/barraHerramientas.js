// Funciones del cliente de la barra de herramientas de los documentos (guardar con Enter, fecha límite).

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
