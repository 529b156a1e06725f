// Funciones del calendario de programación (forms/seg/asignarTurnos.aspx) y de su detalle (controles/ort/pop_detalleProgramacion.ascx).

// Comentario de la programación: no deja pasar de max caracteres (al teclear, pegar o salir de la caja) y muestra el aviso
// (idEtiqueta) mientras la caja está en el límite.
function maxCaracteresProgramacion(caja, e, max, idEtiqueta) {
    var recortar = function () {
        if (caja.value.length > max) { caja.value = caja.value.substring(0, max); }
        var aviso = document.getElementById(idEtiqueta);
        if (aviso) { aviso.style.display = caja.value.length >= max ? '' : 'none'; }
    };
    if (e && e.type == 'keypress' && caja.value.length >= max && !e.ctrlKey && e.which > 31) {
        e.preventDefault();
    }
    if (e && e.type == 'paste') { setTimeout(recortar, 0); } else { recortar(); }
}

// Fecha de la programación cambiada en su caja (dd/mm/aaaa): si queda después del día programado (data-fecha-programada,
// aaaa-mm-dd) y el tipo aplica motivo de reagendamiento, muestra la fila del motivo y lo marca obligatorio en el campo
// oculto (1); si no, la oculta (0).
function mostrarMotivoReagendamientoDesdeControl(caja) {
    var fila = document.getElementById(caja.getAttribute('data-fila-motivo-reagendamiento'));
    var oculto = document.getElementById(caja.getAttribute('data-obligatorio-reagendamiento'));
    var m = /^(\d{1,2})\/(\d{1,2})\/(\d{4})$/.exec(caja.value || '');
    var nueva = m ? m[3] + '-' + ('0' + m[2]).slice(-2) + '-' + ('0' + m[1]).slice(-2) : '';
    var mostrar = caja.getAttribute('data-aplica-motivo-reagendamiento') == '1' && nueva > (caja.getAttribute('data-fecha-programada') || '');
    if (fila) { fila.style.display = mostrar ? '' : 'none'; }
    if (oculto) { oculto.value = mostrar ? '1' : '0'; }
}

// Día elegido en el calendario de la caja de fecha (OnClientDateSelectionChanged): igual que al cambiar la caja.
function mostrarMotivoReagendamientoSeleccionFecha(sender, args) {
    mostrarMotivoReagendamientoDesdeControl(sender.get_element());
}

// Signo del título del panel de cancelar: (+) cerrado, (-) abierto.
function cambiarSigno(signo) {
    return signo == '(+)' ? '(-)' : '(+)';
}

// Muestra u oculta la tabla de cancelación de la programación.
function validar_pnlCancelar(tabla) {
    if (tabla) { tabla.style.display = tabla.style.display == 'none' ? '' : 'none'; }
}

// Globo con el histórico de la programación: como s_mostrarBocadillo, pero queda abierto hasta su enlace de cerrar.
function s_mostrarBocadilloPop(e, texto) {
    s_mostrarBocadillo(e, texto);
    document.onmousedown = null;
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
