' Declares the server controls of an ASP.NET web form page as protected WithEvents fields. Each
' field is bound to the markup control with the same ID, and its events can be handled in this
' class with Handles clauses. The controls cover choosing catalogs and showing suggested ones,
' adding tasks with a progress percentage, recording an evaluation and a service channel, a file
' link, and save, sign and cancel actions. A private constant holds the pipe character as a
' separator.
Imports System.Web.UI.WebControls
Imports samm_logica
Imports logica_negocios.catalogosFacade
Imports website.Util
Imports System.Web
Imports System.Web.UI
Imports System.Runtime.CompilerServices
Imports System.Web.Script.Serialization
Imports reportes

Namespace samm_web
    Partial Public Class interfaces_servicio_reporte
        Inherits FormularioASPX

        ''' <summary>
        ''' A CheckBoxList allows several items to be checked at once, so code reading it must loop
        ''' over Items and test Selected rather than use SelectedValue alone.
        ''' </summary>
        Protected WithEvents cbl_catalogos As Global.System.Web.UI.WebControls.CheckBoxList
        ''' <summary>
        ''' HtmlGenericControl fields wrap plain elements marked runat="server", such as spans or
        ''' divs, so their text, attributes and Visible state can be changed on the server.
        ''' </summary>
        Protected WithEvents txt_sugeridos As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        ''' <summary>
        ''' An HtmlInputText exposes the posted text through Value, not Text as a WebControls
        ''' TextBox does.
        ''' </summary>
        Protected WithEvents txt_listaCatalogos As Global.System.Web.UI.HtmlControls.HtmlInputText
        Protected WithEvents lbl_cantidadCatalogo As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        ''' <summary>
        ''' A TextBox keeps its Text across postbacks, so a value written here on one request can be
        ''' read on the next.
        ''' </summary>
        Protected WithEvents hCatalogo As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents lbl_sugeridoRespuesta As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents msg_infoSug As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents msg_errorSug As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents grd_catalogo As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        ''' <summary>
        ''' Nothing in this class sets the GridView's DataSource, and its rows render only after a
        ''' DataBind call.
        ''' </summary>
        Protected WithEvents grd_catalogosSug As Global.System.Web.UI.WebControls.GridView
        Protected WithEvents div_tarea As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents lbl_tareas As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents crearTarea_div As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents lbl_catalogosPlaneados As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        ''' <summary>
        ''' SelectedValue on a DropDownList is an empty string when the list has no items.
        ''' </summary>
        Protected WithEvents drp_catalogosPlaneados As Global.System.Web.UI.WebControls.DropDownList
        Protected WithEvents lbl_tareaNombre As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents txt_tareaNombre As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents lbl_tareaPorcentajeAvance As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        ''' <summary>
        ''' The Text of this box is an arbitrary string, and nothing here restricts it to a number
        ''' or a range.
        ''' </summary>
        Protected WithEvents txt_tareaPorcentajeAvance As Global.System.Web.UI.WebControls.TextBox
        ''' <summary>
        ''' An HtmlButton raises ServerClick rather than Click when it posts back.
        ''' </summary>
        Protected WithEvents btn_agregarTarea As Global.System.Web.UI.HtmlControls.HtmlButton
        Protected WithEvents lbl_agregarTarea As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents lbl_porcentajes As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents grd_tareas As Global.System.Web.UI.WebControls.GridView
        Protected WithEvents div_evaluacion As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents lbl_evaluacion As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents lbl_encuestado As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents txt_encuestado As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents lbl_tipoevaluacion As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents drp_evaluacion As Global.System.Web.UI.WebControls.DropDownList
        ''' <summary>
        ''' Like the GridView, a DataList shows its items only after data binding.
        ''' </summary>
        Protected WithEvents dtlDatos As Global.System.Web.UI.WebControls.DataList
        Protected WithEvents lbl_observaciones As Global.System.Web.UI.WebControls.Label
        Protected WithEvents tbox_observaciones As Global.System.Web.UI.WebControls.TextBox
        Protected WithEvents div_canalServicio As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents lbl_canalServicio As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents Label2 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents lbl_tipoCanalServicio As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents drp_canalServicio As Global.System.Web.UI.WebControls.DropDownList
        Protected WithEvents msg_Info As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents msg_Error As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents div_Archivo As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        ''' <summary>
        ''' Each LinkButton posts the form back and raises Click, which runs validation first unless
        ''' CausesValidation is turned off.
        ''' </summary>
        Protected WithEvents lnk_Archivo As Global.System.Web.UI.WebControls.LinkButton
        Protected WithEvents Span2 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents div2 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents div3 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        ''' <summary>
        ''' A RadioButtonList allows only one selected item, read through SelectedValue or
        ''' SelectedIndex, which is -1 when nothing is chosen.
        ''' </summary>
        Protected WithEvents RadioButtonList1 As Global.System.Web.UI.WebControls.RadioButtonList
        Protected WithEvents lnk_guardar As Global.System.Web.UI.WebControls.LinkButton
        Protected WithEvents saveIcon As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        ''' <summary>
        ''' These icon and loader elements are generic controls, so only their Visible state or
        ''' attributes can switch them on the server.
        ''' </summary>
        Protected WithEvents loaderG As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents lnk_firmar As Global.System.Web.UI.WebControls.LinkButton
        Protected WithEvents signIconI As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents signIcon As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Protected WithEvents lnk_cancela As Global.System.Web.UI.WebControls.LinkButton

        'cconstantes
        Private Const m_str_separadorTecnicos As String = "|"

    End Class
End Namespace
