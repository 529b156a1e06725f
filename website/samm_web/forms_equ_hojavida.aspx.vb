Option Strict On
Option Explicit On

Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports capadatos
Imports samm_logica.samm_bl
Imports reportes
Imports Newtonsoft.Json

Imports interfaces.interfaces_proc

Imports System.Drawing
Imports samm_logica.pos_cajas

Namespace samm_web
Partial Public Class forms_equ_hojavida
    Inherits FormularioASPX

    '''<summary>
    '''bti_aceptar_falla control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del 
    '''diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents bti_aceptar_falla As Global.controles.BotonImagen

    '''<summary>
    '''Label35 control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del 
    '''diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Label35 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''gri_resultados_falla control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del 
    '''diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents gri_resultados_falla As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Label36 control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del 
    '''diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents Label36 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''tbl_archivos control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del 
    '''diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents tbl_archivos As Global.System.Web.UI.HtmlControls.HtmlTable

    '''<summary>
    '''lbl_archivos_tipoDocumento control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del 
    '''diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_archivos_tipoDocumento As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_archivos_fechaDesde control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del 
    '''diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_archivos_fechaDesde As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_archivos_fechaHasta control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del 
    '''diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_archivos_fechaHasta As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''lbl_archivos_estado control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del 
    '''diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents lbl_archivos_estado As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''btn_archivos_aceptar control.
    '''</summary>
    '''<remarks>
    '''Campo generado automáticamente.
    '''Para modificarlo, mueva la declaración del campo del archivo del 
    '''diseñador al archivo de código subyacente.
    '''</remarks>
    Protected WithEvents btn_archivos_aceptar As Global.controles.BotonImagen

#Region "Atributos"

    ''' <summary>
    ''' ASP.NET creates a new page instance for every request, including each postback, so these
    ''' three fields start unset and keep nothing between requests. Anything they hold must be
    ''' loaded again during the request that uses it, or be kept in view state or session to outlive
    ''' it.
    ''' </summary>
    Private m_obj_equipo As equ_equipo
    Private m_obj_sucursal As ter_sucursal
    Private m_obj_tercero As ter_tercero


#End Region

End Class
End Namespace
