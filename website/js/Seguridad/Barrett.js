// Potencia modular (base^exp mod m) para RSA.js, con BigInt nativo.
function biPotenciaModular(base, exp, m) {
    var r = 1n; base = base % m;
    while (exp > 0n) {
        if (exp & 1n) { r = (r * base) % m; }
        exp >>= 1n; base = (base * base) % m;
    }
    return r;
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
