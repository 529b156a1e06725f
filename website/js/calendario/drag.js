// Componente de arrastrar y soltar del calendario de programación (forms/seg/asignarTurnos.aspx): REDIPS.drag.init() hace
// arrastrables los div de clase "drag" y los suelta en la celda (td) de la tabla que queda bajo el puntero.
// Quien lo usa (calendario/dragDrop.js, que la página carga antes) responde en REDIPS.drag.event: moved() al empezar a
// mover, dropped(td) al soltar en otra celda y finished() al acabar; REDIPS.drag.obj es el div arrastrado y
// REDIPS.drag.td.source su celda de origen. El clic que sigue a un arrastre no llega a la página (ni al div ni a la celda).
var REDIPS = REDIPS || {};
REDIPS.drag = REDIPS.drag || { obj: null, td: { source: null, target: null }, event: {} };

// Prepara los div arrastrables de la página; se puede llamar otra vez tras cada carga (los ya preparados se saltan).
REDIPS.drag.init = function () {
    var divs = document.getElementsByTagName('div');
    for (var i = 0; i < divs.length; i++) {
        if (/(^|\s)drag(\s|$)/.test(divs[i].className) && !divs[i].__redips) {
            divs[i].__redips = true;
            divs[i].onmousedown = REDIPS.drag.empezar;
        }
    }
};

// Avisa del suceso n a quien use el componente, si lo atiende.
REDIPS.drag.avisar = function (n, arg) { if (REDIPS.drag.event[n]) { REDIPS.drag.event[n](arg); } };

// Botón pulsado sobre un div: al alejarse más de 4 px el puntero lleva una copia del div (el div queda en su sitio, atenuado,
// y la tabla no cambia de forma); al soltar, el div pasa a la celda que quedó bajo el puntero.
REDIPS.drag.empezar = function (e) {
    e = e || window.event;
    if (e.button !== 0) { return true; }
    var d = REDIPS.drag, div = this, x0 = e.clientX, y0 = e.clientY, copia = null;
    document.onmousemove = function (ev) {
        ev = ev || window.event;
        if (!copia) {
            if (Math.abs(ev.clientX - x0) + Math.abs(ev.clientY - y0) < 5) { return false; }
            d.obj = div; d.td.source = div.parentNode; d.td.target = null;
            copia = div.cloneNode(true);
            copia.removeAttribute('id');
            copia.style.cssText = 'position:fixed;z-index:999;pointer-events:none;opacity:0.8;width:' + div.offsetWidth + 'px;';
            document.body.appendChild(copia);
            div.style.opacity = '0.4';
            d.avisar('moved');
        }
        copia.style.left = (ev.clientX + 2) + 'px';
        copia.style.top = (ev.clientY + 2) + 'px';
        return false;
    };
    document.onmouseup = function (ev) {
        ev = ev || window.event;
        document.onmousemove = null; document.onmouseup = null;
        if (!copia) { return; }
        document.body.removeChild(copia);
        div.style.opacity = '';
        var pararClic = function (c) { c.stopPropagation(); c.preventDefault(); };
        document.addEventListener('click', pararClic, true);
        setTimeout(function () { document.removeEventListener('click', pararClic, true); d.avisar('finished'); }, 0);
        var bajo = document.elementFromPoint(ev.clientX, ev.clientY);
        while (bajo && bajo.tagName != 'TD') { bajo = bajo.parentNode; }
        while (bajo && div.contains(bajo)) { bajo = bajo.parentNode; }
        if (bajo && bajo !== d.td.source && bajo.tagName == 'TD') {
            d.td.target = bajo;
            bajo.appendChild(div);
            d.avisar('dropped', bajo);
        }
    };
    return false;
};

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
