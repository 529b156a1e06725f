// Ingreso cifrado (solo cuando el servidor tiene la llave del ingreso y la página trae challenge, rsa_e y rsa_m):
// validateForm arma "<reto>\n<usuario>\n<contraseña>", lo cifra con RSA.js en el campo posx y vacía usuario y contraseña.
function validateForm(idFormulario) {
    var f = document.getElementById(idFormulario);
    var reto = f.elements['challenge'], e = document.getElementById('rsa_e'), m = document.getElementById('rsa_m');
    if (!reto || !e || !m || !e.value || !m.value) { return true; }
    var usuario = document.querySelector('input[id$="txtUsuario"]'), clave = document.querySelector('input[id$="txtContrasenia"]');
    document.getElementById('posx').value = rsaCifrar(reto.value + '\n' + usuario.value + '\n' + clave.value, e.value, m.value);
    usuario.value = ''; clave.value = '';
    return true;
}

// Cambio de clave cifrado (Mi cuenta): como validateForm, con la clave anterior, la nueva y su confirmación;
// antes comprueba que la nueva cumpla la expresión de clave segura y que coincida con la confirmación.
function validateFormChangePassword_1(prefijo, idAnterior, idNueva, idConfirmar, expresion) {
    var anterior = document.getElementById(idAnterior), nueva = document.getElementById(idNueva), confirmar = document.getElementById(idConfirmar);
    if (expresion && !(new RegExp(expresion)).test(nueva.value)) { return false; }
    if (nueva.value !== confirmar.value) { return false; }
    var f = document.forms[0];
    var reto = f.elements['challenge'], e = document.getElementById('rsa_e'), m = document.getElementById('rsa_m');
    if (!reto || !e || !m || !e.value || !m.value) { return true; }
    document.getElementById('posx').value = rsaCifrar(reto.value + '\n' + anterior.value + '\n' + nueva.value, e.value, m.value);
    return true;
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
