Namespace samm_componentes
    Partial Public Class controles_doc_cerrarDocumentos

        '''<summary>
        '''Control bti_atras.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bti_atras As Global.controles.BotonImagen

        '''<summary>
        '''Control bti_actualizar.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bti_actualizar As Global.controles.BotonImagen

        '''<summary>
        '''Control lbl_numeroREG.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_numeroREG As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control grd_documentos.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents grd_documentos As Global.System.Web.UI.WebControls.GridView

        '''<summary>
        '''Control lbl_numeroREG2.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_numeroREG2 As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lblMensajeNoCierra.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lblMensajeNoCierra As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_codigo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_codigo As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_codigo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_codigo As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control chb_cambiarCodigo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents chb_cambiarCodigo As Global.System.Web.UI.WebControls.CheckBox

        '''<summary>
        '''Control lbl_notas.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_notas As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control txt_notas.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents txt_notas As Global.System.Web.UI.WebControls.TextBox

        '''<summary>
        '''Control bti_aceptar.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bti_aceptar As Global.controles.BotonImagen

        '''<summary>
        '''Control lbl_mensaje.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label
    End Class
End Namespace
