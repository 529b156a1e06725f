Namespace samm_componentes
Partial Public Class controles_equ_equ_documentosCurso

    '''<summary>
    '''Control td_equipo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents td_equipo As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Control img_garantiaFab.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents img_garantiaFab As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Control img_garantia.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents img_garantia As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Control img_prestamo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents img_prestamo As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Control img_componente.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents img_componente As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''Control img_hojaDeVida.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents img_hojaDeVida As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''Control img_contrato.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents img_contrato As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''Control lnk_ot.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_ot As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''Control ltr_separador.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents ltr_separador As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Control lnk_ots.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_ots As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''Control lbl_guionSOL.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_guionSOL As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lnk_sol.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_sol As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''Control lbl_guionVER.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_guionVER As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lnk_infoEquipo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_infoEquipo As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''Control lbl_horometro2.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_horometro2 As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
