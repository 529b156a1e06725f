// Aviso de cookies de la página de ingreso: se muestra hasta que el usuario lo acepta (cookie samm_avisoCookies).
function checkUtilizarCookies() {
    var aviso = document.getElementById('cookies');
    if (!aviso) { return; }
    if (document.cookie.indexOf('samm_avisoCookies=1') >= 0) {
        aviso.style.display = 'none';
        return;
    }
    aviso.style.display = '';
    aviso.onclick = function () {
        var d = new Date(); d.setFullYear(d.getFullYear() + 1);
        document.cookie = 'samm_avisoCookies=1; expires=' + d.toUTCString() + '; path=/';
        aviso.style.display = 'none';
    };
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
