<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="~/samm_web/interfaces_servicio_reporte.aspx.vb" Inherits="website.samm_web.interfaces_servicio_reporte" %>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server"><title></title><script type="text/javascript" src="../../js/bootstrap/jquery.js"></script><script type="text/javascript" src="../../js/reporte/reporte.js"></script></head>
<body>
<form id="frm_main" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <table border="0" cellpadding="2" cellspacing="0">
    <tr><td><div id="div_tiempos" runat="server"></div></td></tr>
    <tr><td><span id="lbl_tiemposMsg" runat="server"></span></td></tr>
    <tr><td><span id="lbl_sectiempos" runat="server"></span></td></tr>
    <tr><td><span id="lbl_tempario" runat="server"></span></td></tr>
    <tr><td><div id="div_menu" runat="server"></div></td></tr>
    <tr><td><div id="div_defectotempario" runat="server"></div></td></tr>
    <tr><td><div id="div_tempariodefecto" runat="server"></div></td></tr>
    <tr><td><asp:RadioButtonList ID="rfd_defectoCod" runat="server"></asp:RadioButtonList></td></tr>
    <tr><td><span id="lbl_actividad" runat="server"></span></td></tr>
    <tr><td><span id="lbl_cantidad" runat="server"></span></td></tr>
    <tr><td><asp:CheckBox ID="cbl_mostrarTodo" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:CheckBox ID="cbl_selecTodo" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:CheckBoxList ID="cbl_actividades" runat="server" OnSelectedIndexChanged="cbl_actividades_SelectedIndexChanged" AutoPostBack="true"></asp:CheckBoxList></td></tr>
    <tr><td><asp:CheckBoxList ID="cbl_actividadesTodas" runat="server" AutoPostBack="true"></asp:CheckBoxList></td></tr>
    <tr><td><asp:GridView ID="grd_actividadesMin" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_valor" runat="server" /> <asp:TextBox ID="txtDescList" runat="server" /> <asp:TextBox ID="txt_hora" runat="server" /> <asp:DropDownList ID="drp_valor" runat="server" /> <asp:CheckBoxList ID="chb_valor" runat="server" /> <asp:HiddenField ID="hdd_idatributo" runat="server" /> <asp:HiddenField ID="hdd_id" runat="server" /> <asp:TextBox ID="txt_valorVariables" runat="server" /> <asp:HiddenField ID="hdd_detalle" runat="server" /> <asp:HiddenField ID="hdd_minimo" runat="server" /> <asp:HiddenField ID="hdd_maximo" runat="server" /> <div id="lbl_atributosVariables" runat="server"></div></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><section id="sec_actividades" runat="server"></section></td></tr>
    <tr><td><asp:TextBox ID="txt_actividades" runat="server" /></td></tr>
    <tr><td><asp:GridView ID="grd_actividadesReportes" runat="server" AutoGenerateColumns="False" ShowHeader="False"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="chb_actividad" runat="server" Text='<%# Eval("textoDescripcion") %>' AutoPostBack="true" OnCheckedChanged="cbl_actividades_SelectedIndexChanged" /> <asp:Label ID="lbl_valor" runat="server" Text='<%# Eval("codigoInventario") %>'></asp:Label> <asp:Label ID="lbl_id" runat="server" Text='<%# Eval("idCatalogo") %>' style="display:none"></asp:Label> <asp:TextBox ID="txt_tiempo" runat="server" Width="50" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:TextBox ID="hActividad" runat="server" AutoPostBack="true" style="display:none" /></td></tr>
    <tr><td><asp:GridView ID="grd_tiempos" runat="server" AutoGenerateColumns="False" ShowHeader="False"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_actividad" runat="server" Text='<%# Eval("actividad") %>'></asp:Label> <asp:TextBox ID="txt_horaInicioActividad" runat="server" Width="50" Text='<%# Eval("Hora_inicio") %>' /> <asp:TextBox ID="txt_horaFinActividad" runat="server" Width="50" Text='<%# Eval("Hora_fin") %>' /> <asp:TextBox ID="txt_duracion" runat="server" Width="50" Text='<%# Eval("duracion") %>' /> <asp:ImageButton ID="imb_eliminar" runat="server" SkinID="Eliminar" CommandName="eliminar" CommandArgument='<%# Eval("id") %>' CausesValidation="false" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:ImageButton ID="imb_actualizarBTN" runat="server" SkinID="Actualizar" /></td></tr>
    <tr><td><asp:Button ID="imb_actualizar" runat="server" /></td></tr>
    <tr><td><div id="div_sec_horometro" runat="server"></div></td></tr>
    <tr><td><span id="lbl_name_horometro" runat="server"></span></td></tr>
    <tr><td><span id="lbl_horometro" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_horometro" runat="server" /></td></tr>
    <tr><td><div id="div_Estado" runat="server"></div></td></tr>
    <tr><td><span id="lbl_estado" runat="server"></span></td></tr>
    <tr><td><span id="lbl_horometross" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_horometrossss" runat="server" /></td></tr>
    <tr><td><span id="lbl_sinEquipos" runat="server"></span></td></tr>
    <tr><td><asp:Repeater ID="rpt_componentes" runat="server"><ItemTemplate><asp:HiddenField ID="hd_idEquipo" runat="server" /> <asp:DropDownList ID="drp_equipo_componente" runat="server" /> <asp:Label ID="lbl_nombrecomponente" runat="server"></asp:Label></ItemTemplate></asp:Repeater></td></tr>
    <tr><td><div id="div_variables" runat="server"></div></td></tr>
    <tr><td><span id="lbl_secvariables" runat="server"></span></td></tr>
    <tr><td><span id="lbl_sinVariables" runat="server"></span></td></tr>
    <tr><td><asp:Repeater ID="rpt_variables" runat="server"><ItemTemplate><asp:Label ID="lbl_nombreEquipo" runat="server"></asp:Label>
      <asp:GridView ID="grd_atributosVariables" runat="server" AutoGenerateColumns="False" ShowHeader="False" OnRowDataBound="grd_atributosVariables_RowDataBound"><Columns><asp:TemplateField><ItemTemplate>
        <div id="lbl_atributosVariables" runat="server"><%# Eval("cat_atributo_atributo") %></div>
        <asp:TextBox ID="txt_valorVariables" runat="server" /> <asp:RequiredFieldValidator ID="rfv_textoVariables" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valorVariables"></asp:RequiredFieldValidator>
        <asp:HiddenField ID="hdd_id" runat="server" Value='<%# Eval("id_atributo") %>' /> <asp:HiddenField ID="hdd_detalle" runat="server" Value='<%# Eval("detalle") %>' /> <asp:HiddenField ID="hdd_minimo" runat="server" Value='<%# Eval("valorminimo") %>' /> <asp:HiddenField ID="hdd_maximo" runat="server" Value='<%# Eval("valormaximo") %>' />
      </ItemTemplate></asp:TemplateField></Columns></asp:GridView></ItemTemplate></asp:Repeater></td></tr>
    <tr><td><div id="div_gastos" runat="server"></div></td></tr>
    <tr><td><span id="lbl_secgastos" runat="server"></span></td></tr>
    <tr><td><span id="lbl_subCat" runat="server"></span></td></tr>
    <tr><td><asp:DropDownList ID="drp_subCat" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
    <tr><td><span id="lbl_gastos" runat="server"></span></td></tr>
    <tr><td><asp:DropDownList ID="drp_gastos" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
    <tr><td><asp:GridView ID="grd_gastos" runat="server" AutoGenerateColumns="False" ShowHeader="False"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_gasto" runat="server" Text='<%# Eval("gasto") %>'></asp:Label> <asp:TextBox ID="txt_gastoDescripcion" runat="server" /> <asp:TextBox ID="txt_valor" runat="server" Width="70" Text='<%# Eval("valor") %>' /> <asp:TextBox ID="txt_cantidad" runat="server" Width="50" Text='<%# Eval("cantidad") %>' /> <asp:ImageButton ID="imb_eliminar" runat="server" SkinID="Eliminar" CommandName="eliminar" CommandArgument='<%# Eval("id") %>' CausesValidation="false" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><div id="div_fallas" runat="server"></div></td></tr>
    <tr><td><span id="lbl_secfalla" runat="server"></span></td></tr>
    <tr><td><span id="lbl_sinFallas" runat="server"></span></td></tr>
    <tr><td><span id="lbl_falla" runat="server"></span></td></tr>
    <tr><td><asp:HiddenField ID="hd_idCatEquipo" runat="server" /></td></tr>
    <tr><td><asp:GridView ID="grd_falla" runat="server" AutoGenerateColumns="False" ShowHeader="False"><Columns><asp:TemplateField><ItemTemplate><asp:CheckBox ID="cbl_falla" runat="server" Text='<%# Eval("falla") %>' TabIndex='<%# CShort(Eval("id_falla")) %>' OnCheckedChanged="cbl_falla_CheckedChanged" AutoPostBack="true" /> <asp:Label ID="lbl_falla_causas" runat="server" Visible="false"></asp:Label> <asp:CheckBoxList ID="cbl_falla_causa" runat="server" Visible="false" /> <asp:Label ID="lbl_falla_efectos" runat="server" Visible="false"></asp:Label> <asp:CheckBoxList ID="cbl_falla_efecto" runat="server" Visible="false" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><div id="div_sugeridos" runat="server"></div></td></tr>
    <tr><td><span id="lbl_sugeridos" runat="server"></span></td></tr>
    <tr><td><span id="lbl_modelos" runat="server"></span></td></tr>
    <tr><td><asp:DropDownList ID="drp_modelos" runat="server"></asp:DropDownList></td></tr>
    <tr><td><span id="lbl_tipoDocumento" runat="server"></span></td></tr>
    <tr><td><asp:DropDownList ID="drp_documento" runat="server"></asp:DropDownList></td></tr>
    <tr><td><span id="lbl_tipoCatalogo" runat="server"></span></td></tr>
    <tr><td><asp:DropDownList ID="drp_tipoCatalogo" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
    <tr><td><span id="lbl_catalogo" runat="server"></span></td></tr>
    <tr><td><asp:HiddenField ID="hdd_oriY" runat="server" /></td></tr>
    <tr><td><asp:HiddenField ID="hdd_oriX" runat="server" /></td></tr>
    <tr><td><asp:HyperLink ID="hyp_link" runat="server"></asp:HyperLink></td></tr>
    <tr><td><asp:Image ID="img_sammLogo" runat="server" /></td></tr>
    <tr><td><section id="sec_infoOT" runat="server"></section></td></tr>
    <tr><td><span id="lbl_infoOT" runat="server"></span></td></tr>
    <tr><td><div id="txt_descripcionOT" runat="server"></div></td></tr>
    <tr><td><asp:HyperLink ID="lnk_equipo" runat="server"></asp:HyperLink></td></tr>
    <tr><td><input id="txt_columnasH" runat="server" type="text" /></td></tr>
    <tr><td><asp:RadioButtonList ID="rbl_columnas" runat="server"></asp:RadioButtonList></td></tr>
    <tr><td><div id="div_info" runat="server"></div></td></tr>
    <tr><td><span id="lbl_secinfo" runat="server"></span></td></tr>
    <tr><td><span id="lbl_inicio" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_inicio" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:TextBox ID="txt_horaInicio" runat="server" /></td></tr>
    <tr><td><span id="lbl_fin" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_fin" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:TextBox ID="txt_horaFin" runat="server" /></td></tr>
    <tr><td><span id="lbl_trabajos" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_trabajos" runat="server" /></td></tr>
    <tr><td><div id="div_defectoSec" runat="server"></div></td></tr>
    <tr><td><div id="div_txtDefecto" runat="server"></div></td></tr>
    <tr><td><asp:RadioButtonList ID="rbl_defecto" runat="server" AutoPostBack="true"></asp:RadioButtonList></td></tr>
    <tr><td><span id="lbl_compromisos" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_compromisos" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chb_recordarCompromiso" runat="server" /></td></tr>
    <tr><td><div id="div_defectoCom" runat="server"></div></td></tr>
    <tr><td><div id="div_comDefecto" runat="server"></div></td></tr>
    <tr><td><asp:RadioButtonList ID="rbl_defectoCom" runat="server" AutoPostBack="true"></asp:RadioButtonList></td></tr>
    <tr><td><span id="lbl_codigo" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_codigo" runat="server" /></td></tr>
    <tr><td><div id="div_defectoCod" runat="server"></div></td></tr>
    <tr><td><div id="div_codDefecto" runat="server"></div></td></tr>
    <tr><td><asp:RadioButtonList ID="rbl_defectoCod" runat="server"></asp:RadioButtonList></td></tr>
    <tr><td><span id="lbl_comentario" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_comentario" runat="server" /></td></tr>
    <tr><td><div id="div_defectoComentario" runat="server"></div></td></tr>
    <tr><td><div id="div_comentarioDefecto" runat="server"></div></td></tr>
    <tr><td><asp:RadioButtonList ID="rbl_defectoComentario" runat="server"></asp:RadioButtonList></td></tr>
    <tr><td><span id="lbl_recomendaciones" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_recomendaciones" runat="server" /></td></tr>
    <tr><td><asp:CheckBox ID="chb_recordarRecomendaciones" runat="server" /></td></tr>
    <tr><td><div id="div_defectoRec" runat="server"></div></td></tr>
    <tr><td><div id="div_recDefecto" runat="server"></div></td></tr>
    <tr><td><asp:RadioButtonList ID="rbl_defectoRec" runat="server" AutoPostBack="true"></asp:RadioButtonList></td></tr>
    <tr><td><span id="lbl_diagnostico" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_diagnostico" runat="server" /></td></tr>
    <tr><td><div id="div_tecnicos" runat="server"></div></td></tr>
    <tr><td><span id="lbl_sectecnicos" runat="server"></span></td></tr>
    <tr><td><span id="lbl_tecnico" runat="server"></span></td></tr>
    <tr><td><asp:CheckBox ID="chb_grupo" runat="server" AutoPostBack="true" /></td></tr>
    <tr><td><asp:DropDownList ID="drp_tecnicos" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
    <tr><td><asp:GridView ID="grd_tecnicos" runat="server" AutoGenerateColumns="False" ShowHeader="False"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_tecnico" runat="server" Text='<%# Eval("tecnico") %>'></asp:Label> <asp:ImageButton ID="imb_eliminar" runat="server" SkinID="Eliminar" CommandName="eliminar" CommandArgument='<%# Eval("id") %>' CausesValidation="false" /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><div id="div_chequeo" runat="server"></div></td></tr>
    <tr><td><span id="lbl_secchequeo" runat="server"></span></td></tr>
    <tr><td><span id="lbl_chequeo" runat="server"></span></td></tr>
    <tr><td><asp:DropDownList ID="drp_chequeo" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
    <tr><td><span id="lbl_mensajechequeo" runat="server"></span></td></tr>
    <tr><td><asp:GridView ID="grd_chequeo" runat="server" AutoGenerateColumns="False" ShowHeader="False"><Columns><asp:TemplateField><ItemTemplate><asp:Label ID="lbl_atributo" runat="server" Text='<%# Eval("cat_atributo_atributo") %>'></asp:Label> <asp:TextBox ID="txt_valor" runat="server" /> <asp:TextBox ID="txt_valorVariables" runat="server" /> <asp:TextBox ID="txt_hora" runat="server" /> <asp:TextBox ID="txtDescList" runat="server" /> <asp:DropDownList ID="drp_valor" runat="server" /> <asp:CheckBoxList ID="chb_valor" runat="server" /> <asp:RegularExpressionValidator ID="rev_numerico" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valor" ValidationExpression="^-?[0-9]+([.,][0-9]+)?$" ValidationGroup="atr"></asp:RegularExpressionValidator> <asp:RequiredFieldValidator ID="rfv_texto" runat="server" Display="Dynamic" Text="*" ControlToValidate="txt_valor" ValidationGroup="atr"></asp:RequiredFieldValidator> <asp:RequiredFieldValidator ID="rfv_lista" runat="server" Display="Dynamic" Text="*" ControlToValidate="drp_valor" ValidationGroup="atr"></asp:RequiredFieldValidator> <asp:HiddenField ID="hdd_idatributo" runat="server" Value='<%# Eval("id_atributo") %>' /> <asp:HiddenField ID="hdd_id" runat="server" Value='<%# Eval("id") %>' /></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><asp:Panel ID="Panel1" runat="server"></asp:Panel></td></tr>
    <tr><td><asp:CheckBoxList ID="cbl_catalogos" runat="server" AutoPostBack="true"></asp:CheckBoxList></td></tr>
    <tr><td><div id="txt_sugeridos" runat="server"></div></td></tr>
    <tr><td><input id="txt_listaCatalogos" runat="server" type="text" /></td></tr>
    <tr><td><span id="lbl_cantidadCatalogo" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="hCatalogo" runat="server" AutoPostBack="true" style="display:none" /></td></tr>
    <tr><td><span id="lbl_sugeridoRespuesta" runat="server"></span></td></tr>
    <tr><td><div id="msg_infoSug" runat="server"></div></td></tr>
    <tr><td><div id="msg_errorSug" runat="server"></div></td></tr>
    <tr><td><div id="grd_catalogo" runat="server"></div></td></tr>
    <tr><td><asp:GridView ID="grd_catalogosSug" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:TextBox ID="txt_cantidad" runat="server" /> <asp:TextBox ID="txt_valor" runat="server" /> <asp:TextBox ID="txtDescList" runat="server" /> <asp:TextBox ID="txt_hora" runat="server" /> <asp:DropDownList ID="drp_valor" runat="server" /> <asp:CheckBoxList ID="chb_valor" runat="server" /> <asp:HiddenField ID="hdd_idatributo" runat="server" /> <asp:HiddenField ID="hdd_id" runat="server" /> <asp:TextBox ID="txt_valorVariables" runat="server" /> <asp:HiddenField ID="hdd_detalle" runat="server" /> <asp:HiddenField ID="hdd_minimo" runat="server" /> <asp:HiddenField ID="hdd_maximo" runat="server" /> <div id="lbl_atributosVariables" runat="server"></div></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><div id="div_tarea" runat="server"></div></td></tr>
    <tr><td><span id="lbl_tareas" runat="server"></span></td></tr>
    <tr><td><div id="crearTarea_div" runat="server"></div></td></tr>
    <tr><td><span id="lbl_catalogosPlaneados" runat="server"></span></td></tr>
    <tr><td><asp:DropDownList ID="drp_catalogosPlaneados" runat="server"></asp:DropDownList></td></tr>
    <tr><td><span id="lbl_tareaNombre" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_tareaNombre" runat="server" /></td></tr>
    <tr><td><span id="lbl_tareaPorcentajeAvance" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_tareaPorcentajeAvance" runat="server" /></td></tr>
    <tr><td><button id="btn_agregarTarea" runat="server" type="button"></button></td></tr>
    <tr><td><span id="lbl_agregarTarea" runat="server"></span></td></tr>
    <tr><td><span id="lbl_porcentajes" runat="server"></span></td></tr>
    <tr><td><asp:GridView ID="grd_tareas" runat="server"><Columns><asp:TemplateField><ItemTemplate><asp:HiddenField ID="tarea_id" runat="server" /> <asp:HiddenField ID="tarea_active" runat="server" /> <asp:HiddenField ID="id_catalogo" runat="server" /> <asp:TextBox ID="txt_valor" runat="server" /> <asp:TextBox ID="txtDescList" runat="server" /> <asp:TextBox ID="txt_hora" runat="server" /> <asp:DropDownList ID="drp_valor" runat="server" /> <asp:CheckBoxList ID="chb_valor" runat="server" /> <asp:HiddenField ID="hdd_idatributo" runat="server" /> <asp:HiddenField ID="hdd_id" runat="server" /> <asp:TextBox ID="txt_valorVariables" runat="server" /> <asp:HiddenField ID="hdd_detalle" runat="server" /> <asp:HiddenField ID="hdd_minimo" runat="server" /> <asp:HiddenField ID="hdd_maximo" runat="server" /> <div id="lbl_atributosVariables" runat="server"></div></ItemTemplate></asp:TemplateField></Columns></asp:GridView></td></tr>
    <tr><td><div id="div_evaluacion" runat="server"></div></td></tr>
    <tr><td><span id="lbl_evaluacion" runat="server"></span></td></tr>
    <tr><td><span id="lbl_encuestado" runat="server"></span></td></tr>
    <tr><td><asp:TextBox ID="txt_encuestado" runat="server" /></td></tr>
    <tr><td><span id="lbl_tipoevaluacion" runat="server"></span></td></tr>
    <tr><td><asp:DropDownList ID="drp_evaluacion" runat="server" AutoPostBack="true"></asp:DropDownList></td></tr>
    <tr><td><asp:DataList ID="dtlDatos" runat="server"><ItemTemplate><asp:RadioButtonList ID="rblOpciones" runat="server" /> <asp:Label ID="lbl_id" runat="server"></asp:Label></ItemTemplate></asp:DataList></td></tr>
    <tr><td><asp:Label ID="lbl_observaciones" runat="server"></asp:Label></td></tr>
    <tr><td><asp:TextBox ID="tbox_observaciones" runat="server" /></td></tr>
    <tr><td><div id="div_canalServicio" runat="server"></div></td></tr>
    <tr><td><span id="lbl_canalServicio" runat="server"></span></td></tr>
    <tr><td><label id="Label2" runat="server"></label></td></tr>
    <tr><td><span id="lbl_tipoCanalServicio" runat="server"></span></td></tr>
    <tr><td><asp:DropDownList ID="drp_canalServicio" runat="server"></asp:DropDownList></td></tr>
    <tr><td><div id="msg_Info" runat="server"></div></td></tr>
    <tr><td><div id="msg_Error" runat="server"></div></td></tr>
    <tr><td><div id="div_Archivo" runat="server"></div></td></tr>
    <tr><td><asp:LinkButton ID="lnk_Archivo" runat="server"></asp:LinkButton></td></tr>
    <tr><td><span id="Span2" runat="server"></span></td></tr>
    <tr><td><div id="div2" runat="server"></div></td></tr>
    <tr><td><div id="div3" runat="server"></div></td></tr>
    <tr><td><asp:RadioButtonList ID="RadioButtonList1" runat="server"></asp:RadioButtonList></td></tr>
    <tr><td><asp:LinkButton ID="lnk_guardar" runat="server" Text="Guardar"></asp:LinkButton></td></tr>
    <tr><td><div id="saveIcon" runat="server" class="saveIcon"></div></td></tr>
    <tr><td><div id="loaderG" runat="server" class="loaderG"></div></td></tr>
    <tr><td><asp:LinkButton ID="lnk_firmar" runat="server" Text="Firmar"></asp:LinkButton></td></tr>
    <tr><td><div id="signIconI" runat="server" class="signIconI"></div></td></tr>
    <tr><td><div id="signIcon" runat="server" class="signIcon"></div></td></tr>
    <tr><td><asp:LinkButton ID="lnk_cancela" runat="server" Text="Cancelar" CausesValidation="false"></asp:LinkButton></td></tr>
  </table>
</form>
</body>
</html>
