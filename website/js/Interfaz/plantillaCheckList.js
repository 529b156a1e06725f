// Funciones del cliente del diseñador de listas de chequeo (forms/samm/checkdest.aspx). El servidor las llama al
// pintar la página con los clientes activos (asignar) y las plantillas de código PLA (menu).

// Clientes activos (id, tercero...) a los que se asigna la plantilla: el diseñador los guarda para elegir entre ellos.
var g_arr_terceros = [];
function asignar(terceros) {
    g_arr_terceros = terceros || [];
}

// Menú de plantillas: un enlace por plantilla que abre el diseñador con ella; la que se diseña (globalLista) va
// resaltada.
function menu(plantillas) {
    var ul = document.getElementById('ul_menuPlantillas');
    if (!ul) { return; }
    ul.innerHTML = '';
    for (var i = 0; i < (plantillas || []).length; i++) {
        var li = document.createElement('li'), a = document.createElement('a');
        a.href = 'checkdest.aspx?id=' + plantillas[i].id;
        a.textContent = plantillas[i].lista;
        if (window.globalLista == plantillas[i].id) { li.className = 'active'; a.style.fontWeight = 'bold'; }
        li.appendChild(a);
        ul.appendChild(li);
    }
}
