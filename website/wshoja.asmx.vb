Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports interfaces.IDAE.interfaces.ASW
Imports System.Data
Imports samm_logica

<WebService(Namespace:="http://tempuri.org/")> _
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
Public Class invMina
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Pasamos un arreglo de códigos de inventario para ver si se encuentra en la BD local
    ''' </summary>
    ''' <param name="p_str_referencia">Arreglo de referencia a inventario</param>
    <WebMethod()> _
    Public Function f_dtt_datos(ByVal p_str_referencia() As String, ByVal p_str_plantillas As String) As DataTable
        Dim _cls_cms As New chaneme
        Dim _dtt_retorno As New DataTable
        _dtt_retorno = _cls_cms.f_dtt_datos(p_str_plantillas, p_str_referencia)
        _dtt_retorno.TableName = "inventario"
        Return _dtt_retorno
    End Function

End Class
