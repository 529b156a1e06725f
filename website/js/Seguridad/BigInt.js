// Enteros grandes para el cifrado RSA del ingreso: usa el BigInt nativo del navegador.
function biDesdeHex(hex) { return BigInt('0x' + (hex || '0')); }
function biAHex(n) { return n.toString(16); }

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
