// Afiliación de equipos y repuestos a un alquiler (forms/alq/afiliar.aspx).

// Clic en el título de los equipos o repuestos afiliados: muestra u oculta su lista.
function visualizar(id) {
    var d = document.getElementById(id);
    if (d) { d.style.display = (d.style.display === 'none') ? '' : 'none'; }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
