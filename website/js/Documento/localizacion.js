// Localización de los ítems de un documento (forms/doc/localizacion.aspx).

// Guarda la caja de cantidad donde está el usuario; tras una recarga parcial de la página el foco vuelve a ella.
var g_str_cajaFoco = '';
function guardarfoco(id) {
    g_str_cajaFoco = id;
    if (window.Sys && Sys.WebForms && !guardarfoco.registrado) {
        guardarfoco.registrado = true;
        Sys.WebForms.PageRequestManager.getInstance().add_endRequest(function () {
            var c = document.getElementById(g_str_cajaFoco);
            if (c) { try { c.focus(); c.select(); } catch (x) { } }
        });
    }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
