Option Strict On
Option Explicit On


Namespace samm_controles
Partial Public Class controles_grilla

    '''<summary>
    '''Control upp_grilla.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents upp_grilla As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''Control td_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents td_vistaHorizontal As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Control tbl_paginacion_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tbl_paginacion_vistaHorizontal As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Control imbAnterior_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbAnterior_vistaHorizontal As Global.controles.BotonImagen

    '''<summary>
    '''Control imbSiguiente_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbSiguiente_vistaHorizontal As Global.controles.BotonImagen

    '''<summary>
    '''Control lnk_pagina1_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_pagina1_vistaHorizontal As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lnk_pagina2_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_pagina2_vistaHorizontal As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lnk_pagina3_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_pagina3_vistaHorizontal As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lnk_pagina4_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_pagina4_vistaHorizontal As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lnk_pagina5_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_pagina5_vistaHorizontal As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lbl_registrosPagina_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_registrosPagina_vistaHorizontal As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_NumeroRegistros_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_NumeroRegistros_vistaHorizontal As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control td_mensajeGrillaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents td_mensajeGrillaHorizontal As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Control txt_mensajeGrilla_vistaHorizontal.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_mensajeGrilla_vistaHorizontal As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control td_grilla.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents td_grilla As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Control div_grilla.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents div_grilla As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Control grvLista.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents grvLista As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control lbl_muchosRegistros.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_muchosRegistros As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control td_br.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents td_br As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control td_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents td_vistaVertical As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Control tbl_paginacion_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tbl_paginacion_vistaVertical As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''Control imbOrdenColumnas.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbOrdenColumnas As Global.controles.BotonImagen

    '''<summary>
    '''Control imbImportar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbImportar As Global.controles.BotonImagen

    '''<summary>
    '''Control imbExportar.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbExportar As Global.controles.BotonImagen

    '''<summary>
    '''Control imbAnterior_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbAnterior_vistaVertical As Global.controles.BotonImagen

    '''<summary>
    '''Control imbSiguiente_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents imbSiguiente_vistaVertical As Global.controles.BotonImagen

    '''<summary>
    '''Control lnk_pagina1_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_pagina1_vistaVertical As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lnk_pagina2_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_pagina2_vistaVertical As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lnk_pagina3_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_pagina3_vistaVertical As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lnk_pagina4_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_pagina4_vistaVertical As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lnk_pagina5_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnk_pagina5_vistaVertical As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lbl_registrosPagina_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_registrosPagina_vistaVertical As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_NumeroRegistros_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_NumeroRegistros_vistaVertical As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control td_mensajeGrillaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents td_mensajeGrillaVertical As Global.System.Web.UI.HtmlControls.HtmlTableCell

    '''<summary>
    '''Control txt_mensajeGrilla_vistaVertical.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents txt_mensajeGrilla_vistaVertical As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control lnkArriba.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnkArriba As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control lnkAbajo.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lnkAbajo As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Control hddPosicionScroll.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hddPosicionScroll As Global.System.Web.UI.WebControls.HiddenField

    '''<summary>
    '''Control hdd_anchoMensajes.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents hdd_anchoMensajes As Global.System.Web.UI.WebControls.HiddenField
End Class
End Namespace
