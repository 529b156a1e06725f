' Web service that signs an attached byte payload for a record named by table and id, using a
' signer object that a factory builds for the caller's user.
Imports System.Web.Services
Imports samcore

<System.Web.Services.WebServiceAttribute(Namespace:="http://mantenimiento.example/", Name:="samcore", Description:="firma")>
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class firma
    Inherits System.Web.Services.WebService

    Dim t_obj_firmas As IFirmas

    <WebMethod()>
    Public Function f_str_firmarObjeto(ByVal p_by_adjuntos() As Byte, ByVal p_str_tabla As String _
                                       , ByVal p_int_idObjeto As Integer, ByVal p_int_usuario As String) As String

        t_obj_firmas = FabricaFirmas.f_obj_obtenerFirma("01", p_int_usuario)

        ' The third argument is always an empty string, and the signer's text reply goes back to
        ' the caller unchanged.
        Return t_obj_firmas.f_str_firmarObjeto(p_int_idObjeto, p_str_tabla, "", p_by_adjuntos)

    End Function


End Class
