// Gráfica circular de un bloque de inicio (controles/paginainicio/inc_grafica.ascx).
// iniciarC(dibujar, idCanvas, valores, ancho, largo): valores = texto, cantidad y enlace de cada porción, seguidos.
function iniciarC(dibujar, id, valores, ancho, largo) {
    var c = document.getElementById(id);
    if (!dibujar || !c || !c.getContext) { return; }
    if (ancho) { c.width = ancho; }
    if (largo) { c.height = largo; }
    var ctx = c.getContext('2d'), total = 0, i;
    for (i = 1; i < valores.length; i += 3) { total += Number(valores[i]) || 0; }
    if (total <= 0) { return; }
    var r = Math.min(c.width, c.height) / 2 - 2, cx = c.width / 2, cy = c.height / 2, a = -Math.PI / 2;
    for (i = 1; i < valores.length; i += 3) {
        var b = a + 2 * Math.PI * (Number(valores[i]) || 0) / total;
        ctx.beginPath(); ctx.moveTo(cx, cy); ctx.arc(cx, cy, r, a, b); ctx.closePath();
        ctx.fillStyle = colorRGB((i - 1) / 3); ctx.fill();
        a = b;
    }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
