// Firma dibujada (controles/general/Firma.ascx): se dibuja con el ratón o el dedo en el lienzo canvas.lienzoFirma;
// save(idOculto) deja la imagen (data:image/png;base64,...) en el campo oculto que lee el servidor.
var firmaDibujada = false;

function iniciarFirma() {
    var lienzos = document.querySelectorAll('canvas.lienzoFirma');
    for (var i = 0; i < lienzos.length; i++) { prepararLienzo(lienzos[i]); }
}

function prepararLienzo(c) {
    if (c.getAttribute('data-firma')) { return; }
    c.setAttribute('data-firma', '1');
    var ctx = c.getContext('2d'), trazando = false;
    ctx.lineWidth = 2; ctx.lineCap = 'round'; ctx.strokeStyle = '#000000';
    function punto(e) {
        var r = c.getBoundingClientRect(), t = e.touches ? e.touches[0] : e;
        return { x: (t.clientX - r.left) * c.width / r.width, y: (t.clientY - r.top) * c.height / r.height };
    }
    function empezar(e) { var p = punto(e); trazando = true; ctx.beginPath(); ctx.moveTo(p.x, p.y); e.preventDefault(); }
    function mover(e) {
        if (!trazando) { return; }
        var p = punto(e); ctx.lineTo(p.x, p.y); ctx.stroke(); firmaDibujada = true; e.preventDefault();
    }
    function terminar() { trazando = false; }
    c.addEventListener('mousedown', empezar); c.addEventListener('mousemove', mover);
    c.addEventListener('mouseup', terminar); c.addEventListener('mouseleave', terminar);
    c.addEventListener('touchstart', empezar); c.addEventListener('touchmove', mover); c.addEventListener('touchend', terminar);
}

// Borra lo dibujado.
function limpiarFirma() {
    var lienzos = document.querySelectorAll('canvas.lienzoFirma');
    for (var i = 0; i < lienzos.length; i++) { lienzos[i].getContext('2d').clearRect(0, 0, lienzos[i].width, lienzos[i].height); }
    firmaDibujada = false;
}

// Copia la firma dibujada al campo oculto; sin trazos lo deja vacío (el servidor no guarda nada).
function save(idOculto) {
    var h = document.getElementById(idOculto), c = document.querySelector('canvas.lienzoFirma');
    if (h) { h.value = (c && firmaDibujada) ? c.toDataURL('image/png') : ''; }
}

// Firma de reportes técnicos (controles/doc/firmarReportes.ascx): prepara el lienzo que trae la vuelta parcial del servidor.
function firmarReportes() { iniciarFirma(); }

if (document.readyState === 'loading') { document.addEventListener('DOMContentLoaded', iniciarFirma); } else { iniciarFirma(); }

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
