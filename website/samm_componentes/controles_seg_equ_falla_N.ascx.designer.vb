Option Strict On
Option Explicit On

Namespace samm_componentes
Partial Public Class controles_seg_equ_falla_N

    '''<summary>
    '''Control pan_formulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents pan_formulario As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control ToggleButtonExtender1.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents ToggleButtonExtender1 As Global.AjaxControlToolkit.ToggleButtonExtender

    '''<summary>
    '''Control lbl_estadoFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_estadoFormulario As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control chb_ayudaCampo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents chb_ayudaCampo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control lbl_falla.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_falla As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_falla.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents txt_falla As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_falla.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents rfv_falla As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_falla_codigo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_falla_codigo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_falla_codigo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents txt_falla_codigo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_id_fallaPadre.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_id_fallaPadre As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_fallaPadre.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents bus_fallaPadre As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_procedimiento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_procedimiento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_procedimiento.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents txt_procedimiento As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control vlsFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents vlsFormulario As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''Control lblMensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents lblMensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control imbGuardar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents imbGuardar As Global.controles.BotonImagen

    '''<summary>
    '''Control hddEstadoFormulario.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents hddEstadoFormulario As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Control Bocadillo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar el tipo de campo movido a un archivo inicializador de código subyacente.
    '''</remarks>
    Protected WithEvents Bocadillo As controles_general_bocadillo
End Class
End Namespace
