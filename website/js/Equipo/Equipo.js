// Funciones del cliente del equipo (controles equ_equipo, pop_orden_cmm): serial generado, garantía y orden del nombre.

// Caja del serial del equipo cargado (setserial la recuerda al cargar un registro).
var g_str_idSerial = '';

// Recuerda la caja del serial del equipo cargado, donde resultadoEquipoSerial deja el serial generado.
function setserial(idSerial) {
    g_str_idSerial = idSerial;
}

// Respuesta de callServerSerial: el servidor devuelve la caja del serial y el botón Generar ya pintados; cada uno
// reemplaza al elemento de la página con su mismo id (la caja recordada por setserial si no trae id).
function resultadoEquipoSerial(html, contexto) {
    var div = document.createElement('div');
    div.innerHTML = html;
    var nuevos = div.querySelectorAll('[id]');
    for (var i = 0; i < nuevos.length; i++) {
        var viejo = document.getElementById(nuevos[i].id);
        if (viejo) { viejo.parentNode.replaceChild(nuevos[i], viejo); }
    }
    if (nuevos.length == 0 && g_str_idSerial != '') {
        var caja = document.getElementById(g_str_idSerial), entrada = div.querySelector('input');
        if (caja && entrada) { caja.value = entrada.value; }
    }
}

// Error del llamado al servidor (callServerSerial): se avisa al usuario.
function clientErrorCallback(mensaje, contexto) {
    alert(mensaje);
}

// Al cambiar la puesta en marcha, el vencimiento de la garantía del distribuidor pasa a ser esa fecha más los meses
// de garantía del modelo, como en el servidor (s_garantias). Fechas dd/mm/aaaa (mm/dd/aaaa en cultura en-US).
function s_actualizarFechasEquipo(idPuestaMarcha, idVencimiento, meses, cultura) {
    var puesta = document.getElementById(idPuestaMarcha), vence = document.getElementById(idVencimiento);
    var m = puesta ? /^(\d{1,2})\/(\d{1,2})\/(\d{4})/.exec(puesta.value) : null;
    if (!m || !vence) { return; }
    var mesPrimero = cultura == 'en-US', dia = +(mesPrimero ? m[2] : m[1]);
    var fecha = new Date(+m[3], (mesPrimero ? m[1] : m[2]) - 1 + (+meses || 0), 1);
    // como AddMonths: el día se queda en el último del mes si ese mes es más corto
    fecha.setDate(Math.min(dia, new Date(fecha.getFullYear(), fecha.getMonth() + 1, 0).getDate()));
    var d = ('0' + fecha.getDate()).slice(-2), mm = ('0' + (fecha.getMonth() + 1)).slice(-2);
    vence.value = (mesPrimero ? mm + '/' + d : d + '/' + mm) + '/' + fecha.getFullYear();
}

// Orden del nombre del equipo: el campo marcado habilita su caja de orden; desmarcado la vacía y la deshabilita.
function f_habilitartxt(idCheck, idTexto) {
    var chk = document.getElementById(idCheck), txt = document.getElementById(idTexto);
    if (!chk || !txt) { return; }
    txt.disabled = !chk.checked;
    if (!chk.checked) { txt.value = ''; }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
