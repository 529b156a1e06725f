// Gráfica circular de un bloque de inicio (controles/paginainicio/inc_grafica.ascx).
// iniciarC(dibujar, idCanvas, valores, ancho, largo): valores = lista de números.
function iniciarC(dibujar, id, valores, ancho, largo) {
    var c = document.getElementById(id);
    if (!dibujar || !c || !c.getContext) { return; }
    if (ancho) { c.width = ancho; }
    if (largo) { c.height = largo; }
    var ctx = c.getContext('2d'), total = 0, i;
    for (i = 0; i < valores.length; i++) { total += Number(valores[i]) || 0; }
    if (total <= 0) { return; }
    var r = Math.min(c.width, c.height) / 2 - 2, cx = c.width / 2, cy = c.height / 2, a = -Math.PI / 2;
    for (i = 0; i < valores.length; i++) {
        var b = a + 2 * Math.PI * (Number(valores[i]) || 0) / total;
        ctx.beginPath(); ctx.moveTo(cx, cy); ctx.arc(cx, cy, r, a, b); ctx.closePath();
        ctx.fillStyle = colorRGB(i); ctx.fill();
        a = b;
    }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
