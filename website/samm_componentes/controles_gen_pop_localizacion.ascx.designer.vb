Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_gen_pop_localizacion

    '''<summary>
    '''Control tbl_local.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tbl_local As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Control lbl_localizacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_localizacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_localizacion.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_localizacion As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lbl_catalogo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_catalogo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_catalgo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bus_catalgo As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_existenciaMax.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_existenciaMax As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_existenciaMax.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_existenciaMax As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control tbl_localizaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tbl_localizaciones As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Control grd_localizaciones.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grd_localizaciones As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control btnAceptar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btnAceptar As Global.controles.BotonImagen

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Modificar la ubicación de la declaración del campo de archivo Designer.vb para mover el
    '''campo al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
