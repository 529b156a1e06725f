// Cifrado RSA del ingreso con la clave pública de la página (exponente E y módulo M en hexadecimal, los de
// ICriptografia.f_str_getRSA). El texto se parte en bloques de (bytes del módulo - 1) caracteres; cada bloque es el
// entero cuyos bytes, del menos al más significativo, son los códigos de sus caracteres; se eleva a E módulo M y se
// escribe en hexadecimal. Los bloques van separados por un espacio (así los lee ICriptografia.f_str_desencriptarLogin).
function rsaCifrar(texto, eHex, mHex) {
    var e = biDesdeHex(eHex), m = biDesdeHex(mHex);
    var tamBloque = Math.max(1, Math.floor((mHex.replace(/^0+/, '').length) / 2) - 1);
    var bloques = [];
    for (var i = 0; i < texto.length; i += tamBloque) {
        var parte = texto.substring(i, i + tamBloque), n = 0n;
        for (var j = parte.length - 1; j >= 0; j--) { n = (n << 8n) + BigInt(parte.charCodeAt(j) & 255); }
        bloques.push(biAHex(biPotenciaModular(n, e, m)));
    }
    return bloques.join(' ');
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
