// Paleta de colores (controles/general/paletaColores.ascx), sobre jQuery (paletaColor/jquery.js). Cada enlace con
// rel="colorpicker&objcode=<caja>&objshow=<muestra>&showrgb=1&okfunc=<función>" abre al pulsarlo una paleta de 216
// colores: el elegido queda en la caja como 6 cifras hexadecimales sin '#' (así lo guarda y lo pinta el servidor), pinta la
// muestra y llama a okfunc(código) si la página la define; showrgb=1 muestra el código y su R,G,B al pasar por un color.
// El clic se atiende en el documento, así que vale también para los enlaces que trae un postback parcial.
jQuery(function ($) {
    var hex = ['00', '33', '66', '99', 'CC', 'FF'], op = {};
    var paleta = $('<div class="paletaColor" style="display:none;position:absolute;z-index:1000;background:#fff;border:1px solid #888;padding:3px;"></div>');
    for (var r = 0; r < 6; r++) {
        var fila = $('<div style="white-space:nowrap;line-height:0;"></div>');
        for (var g = 0; g < 6; g++) {
            for (var b = 0; b < 6; b++) {
                var codigo = hex[r] + hex[g] + hex[b];
                fila.append($('<span style="display:inline-block;width:10px;height:10px;cursor:pointer;"></span>')
                    .css('background', '#' + codigo).attr({ 'data-codigo': codigo, title: codigo }));
            }
        }
        paleta.append(fila);
    }
    var rgb = $('<div style="font:11px sans-serif;height:14px;"></div>').appendTo(paleta);
    $('body').append(paleta);

    paleta.on('mouseover', 'span', function () {
        var c = $(this).attr('data-codigo');
        rgb.text('#' + c + '  ' + parseInt(c.substr(0, 2), 16) + ',' + parseInt(c.substr(2, 2), 16) + ',' + parseInt(c.substr(4, 2), 16));
    });
    paleta.on('click', 'span', function () {
        var c = $(this).attr('data-codigo');
        $('#' + op.objcode).val(c).trigger('change');
        $('#' + op.objshow).css('background', '#' + c);
        paleta.hide();
        if (op.okfunc && typeof window[op.okfunc] == 'function') { window[op.okfunc](c); }
    });
    $(document).on('click', 'a[rel^="colorpicker"]', function (e) {
        e.preventDefault();
        var enlace = $(this), pos = enlace.offset();
        op = {};
        $.each(enlace.attr('rel').split('&'), function (i, par) { var p = par.split('='); op[p[0]] = p[1]; });
        rgb.text('').toggle(op.showrgb == '1');
        paleta.css({ left: pos.left, top: pos.top + enlace.outerHeight() }).toggle();
    });
});

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
