// Funciones del cliente de contratos y alquileres (estrategia de visitas, información de equipos del contrato,
// cronograma de mantenimiento, afiliación de equipos y repuestos).

// Frecuencia de la estrategia de visitas: la frecuencia 1 no usa estrategia ni día del mes (se esconden y sus
// validadores se apagan); las demás los muestran y los exigen, como s_establecerPropiedadesAntesPostBack (el día del
// mes, si la estrategia no pide el de la semana).
function habilitarEstrategia(e, idEstrategia, idRfvEstrategia, idDias1, idRfvDias1) {
    var lst = (e || window.event).target || (e || window.event).srcElement, usa = lst.value != '1';
    var est = document.getElementById(idEstrategia), dias = document.getElementById(idDias1);
    // el día del mes sigue escondido si la estrategia elegida pide el día de la semana
    var diaMes = usa && (!est || est.value == '' || est.value == '0');
    if (est) { est.style.visibility = usa ? '' : 'hidden'; }
    if (dias) { dias.style.display = diaMes ? '' : 'none'; }
    s_activarValidador(idRfvEstrategia, usa);
    s_activarValidador(idRfvDias1, diaMes);
}

// Estrategia: "Día calendario" (0) pide el día del mes (lista 1); las demás (1ro ... último) el día de la semana
// (lista 2). La lista que no aplica se esconde y su validador se apaga.
function habilitarDias(e, idDias1, idDias2, idRfvDias1, idRfvDias2) {
    var lst = (e || window.event).target || (e || window.event).srcElement, diaMes = lst.value == '0';
    var d1 = document.getElementById(idDias1), d2 = document.getElementById(idDias2);
    if (d1) { d1.style.display = diaMes ? '' : 'none'; }
    if (d2) { d2.style.display = diaMes ? 'none' : ''; }
    s_activarValidador(idRfvDias1, diaMes);
    s_activarValidador(idRfvDias2, !diaMes);
}

// Información de equipos: al pulsar el promedio de vida, el de la última visita o el del equipo, ese valor pasa a la
// caja del promedio de la fila.
function establecerPromedio(idPromedio, valor) {
    var txt = document.getElementById(idPromedio);
    if (txt && !txt.disabled) { txt.value = valor; }
}

// Afiliación: el enlace de equipos (o repuestos) afiliados muestra u oculta su lista.
function visualizar(idDiv) {
    var div = document.getElementById(idDiv);
    if (div) { div.style.display = div.style.display == 'none' ? '' : 'none'; }
}

// Cronograma: visitas del día sin OT (las que se pueden seleccionar) y las que el usuario marcó.
var g_arr_visitas = [], g_arr_visitasMarcadas = [];

// Visitas del día sin OT, que el servidor entrega al pintar la grilla.
function setAllVisitas(visitas) {
    g_arr_visitas = visitas;
    g_arr_visitasMarcadas = [];
}

// Marca o desmarca una visita; la casilla del encabezado queda marcada solo con todas las visitas marcadas.
function s_guardarCheck(idVisita, chk) {
    var i = g_arr_visitasMarcadas.indexOf(idVisita);
    if (chk.checked && i < 0) { g_arr_visitasMarcadas.push(idVisita); }
    if (!chk.checked && i >= 0) { g_arr_visitasMarcadas.splice(i, 1); }
    var grilla = chk.closest('table'), todo = grilla ? grilla.rows[0].querySelector('input[type=checkbox]') : null;
    if (todo) { todo.checked = g_arr_visitasMarcadas.length == g_arr_visitas.length; }
}

// Casilla del encabezado: marca o desmarca las casillas de las filas de la grilla (las que se pueden cambiar).
function s_guardarcheckTodo(chk, filas, grilla) {
    if (typeof grilla == 'string') { grilla = document.getElementById(grilla); }
    if (!grilla) { return; }
    for (var i = 1; i <= filas && i < grilla.rows.length; i++) {
        var c = grilla.rows[i].querySelector('input[type=checkbox]');
        if (c && !c.disabled) { c.checked = chk.checked; }
    }
    g_arr_visitasMarcadas = chk.checked ? g_arr_visitas.slice() : [];
}

// Aviso de carga que pide ASP.NET AJAX a los scripts que trae un postback parcial.
if (typeof (Sys) !== 'undefined') { Sys.Application.notifyScriptLoaded(); }
