// Actualización de los contadores de la página de inicio con los métodos de página f_str_obtenerCantidadHome / f_bol_actualizarHome.
function s_actualizarHome() {
    if (typeof PageMethods !== 'undefined' && PageMethods.f_bol_actualizarHome) { PageMethods.f_bol_actualizarHome(function () { }, function () { }); }
}
