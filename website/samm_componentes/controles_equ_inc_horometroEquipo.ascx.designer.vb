Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_equ_inc_horometroEquipo

    '''<summary>
    '''Control Label1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control Label2.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_horometro_busDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_horometro_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txtNuevoHorometro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtNuevoHorometro As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_horometro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents rfv_horometro As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_horometro_busA.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_horometro_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txtHorometro_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtHorometro_bus As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control Label3.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_fecha_busDesde.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fecha_busDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fecFecha.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fecFecha As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control lbl_fecha_busA.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_fecha_busA As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fecFecha_bus.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents fecFecha_bus As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control lbl_ciclo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbl_ciclo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_cicloHorometro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents bus_cicloHorometro As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control btiAceptar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btiAceptar As Global.controles.BotonImagen

    '''<summary>
    '''Control lblmensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblmensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control ftb_horometro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ftb_horometro As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control lnk_exportar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lnk_exportar As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''Control btnNuevo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnNuevo As Global.controles.BotonImagen

    '''<summary>
    '''Control btnBuscar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnBuscar As Global.controles.BotonImagen

    '''<summary>
    '''Control btnEliminar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnEliminar As Global.controles.BotonImagen

    '''<summary>
    '''Control grd_horometro.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grd_horometro As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control Bocadillo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Bocadillo As Global.website.controles_general_bocadillo
End Class
End Namespace
