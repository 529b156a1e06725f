// Menú principal (controles/general/menuFinal.ascx).

// Se llama al cargar la página: muestra el menú.
function s_registrar() {
    var menus = document.querySelectorAll('.div_menu');
    for (var i = 0; i < menus.length; i++) { menus[i].style.display = ''; }
}
// Abre o cierra el submenú de un ítem principal.
function function_toggle(li) {
    var ul = li.getElementsByTagName('ul')[0];
    if (ul) { ul.style.display = (ul.style.display === 'block') ? 'none' : 'block'; }
}
// Color de fondo de un ítem principal al pasar el ratón.
function f_cambiocolorPriLin(el, color) { el.style.backgroundColor = color; }
// Color de fondo de un subítem al pasar el ratón.
function cambiocolor(el, color) { el.style.backgroundColor = color; }
// Muestra u oculta el panel de notificaciones del menú.
function mostrarNotificaciones() {
    var p = document.querySelector('.panelNotificaciones');
    if (p) { p.style.display = (p.style.display === 'none') ? '' : 'none'; }
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
