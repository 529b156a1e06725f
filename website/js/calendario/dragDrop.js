// Reagendar arrastrando en el calendario de programación (forms/seg/asignarTurnos.aspx, con calendario/drag.js).
// Cada programación es un div "drag" (atributo id_pro); cada hueco, una celda con FechaDisponible (yyyy-MM-dd HH:mm) e
// id_usuario (técnico). La página carga este archivo antes que drag.js y define idHddIdProgramacion y
// s_postBackSeleccionarProgramacion() (abre el detalle de la programación del campo oculto).

var REDIPS = REDIPS || {};
REDIPS.drag = REDIPS.drag || { obj: null, td: { source: null, target: null }, event: {} };

// Verdadero mientras se arrastra: el clic del div (abrir el detalle) no se atiende al soltar.
var bolEnDrag = false;

REDIPS.drag.event.moved = function () { bolEnDrag = true; };
REDIPS.drag.event.finished = function () { bolEnDrag = false; };

// Al soltar en un hueco pide el cambio al método de página EditarProgramacion(id, fecha, técnico): con "ok" recarga el
// calendario con un postback parcial de su panel (el del campo oculto; la página lo vuelve a armar en ese postback); si el cambio pide motivo de reagendamiento abre el detalle
// con la nueva fecha ("id|técnico|fecha"); con otro mensaje (cruce, permiso) lo muestra y devuelve el div a su celda.
REDIPS.drag.event.dropped = function (td) {
    var d = REDIPS.drag, div = d.obj, origen = d.td.source;
    var fecha = td.getAttribute('FechaDisponible'), tecnico = td.getAttribute('id_usuario');
    var devolver = function () { origen.appendChild(div); };
    if (!fecha || !tecnico || isNaN(parseInt(tecnico, 10))) { devolver(); return; }
    var id = div.getAttribute('id_pro');
    PageMethods.EditarProgramacion(id, fecha, tecnico, function (r) {
        if (r == 'ok') { __doPostBack(MM_findObj(idHddIdProgramacion).name, ''); return; }
        devolver();
        if (r == 'requiereMotivoReagendamiento') {
            MM_findObj(idHddIdProgramacion).value = id + '|' + tecnico + '|' + fecha;
            s_postBackSeleccionarProgramacion();
        } else if (r) {
            alert(r.replace(/<br\s*\/?>/gi, '\n'));
        }
    }, function (err) { devolver(); alert(err.get_message()); });
};

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
