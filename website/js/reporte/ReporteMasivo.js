// Funciones del cliente del reporte masivo de OTs (controles/doc/pop_reporteMasivo.ascx). El servidor deja en
// variables de la página el id de la etiqueta del avance (lblAvance) y el del botón que recarga la grilla de
// errores (btnGrillaErrores).
var g_tmr_reporteMasivo = null;

// Sigue el reporte en curso: cada 5 segundos muestra su avance (f_str_obtenerAvanceReporte); cuando la petición deja
// de estar en proceso, se detiene y recarga la grilla de errores (btnGrillaErrores), que muestra el resultado.
function s_iniciarReporteMasivo() {
    s_cancelarReporteMasivo();
    g_tmr_reporteMasivo = window.setInterval(function () {
        PageMethods.f_str_obtenerAvanceReporte(function (avance) {
            var lbl = document.getElementById(window.lblAvance);
            if (lbl) { lbl.innerHTML = (avance || '').replace(/\r\n/g, '</br>'); }
        });
        PageMethods.f_bol_tieneReporteMasivoenProceso(function (enProceso) {
            if (enProceso) { return; }
            s_cancelarReporteMasivo();
            var btn = document.getElementById(window.btnGrillaErrores);
            if (btn) { btn.click(); }
        });
    }, 5000);
}

// Deja de seguir el reporte (el servidor ya canceló la petición, o terminó) y borra el avance mostrado.
function s_cancelarReporteMasivo() {
    if (g_tmr_reporteMasivo) { window.clearInterval(g_tmr_reporteMasivo); }
    g_tmr_reporteMasivo = null;
    var lbl = document.getElementById(window.lblAvance);
    if (lbl) { lbl.innerHTML = ''; }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
