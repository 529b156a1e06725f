Imports System.Web.UI.WebControls
Imports capadatos

Namespace samm_componentes
Partial Class controles_cat_pop_aplicarTodos
    Inherits Componente

    ''' <summary>
    ''' Propiedad que almacena el id del atributo
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property a_int_idAtributo() As Integer
        Get
            ' CInt(Nothing) gives 0, so before a parameter is set the id reads as 0 and nothing is
            ' applied.
            Return CInt(ViewState("a_int_idAtributo"))
        End Get
        Set(ByVal value As Integer)
            ' The id is kept in ViewState so it survives the postback from the accept button.
            ViewState("a_int_idAtributo") = value
        End Set
    End Property

    ''' <summary>
    ''' Boton aceptar
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click
        s_aplicarTodo()
    End Sub

    ''' <summary>
    ''' Función que establece el parametro
    ''' </summary>
    ''' <param name="p_str"></param>
    ''' <remarks></remarks>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)
        MyBase.s_establecerParametro(p_str)
        ' A non-numeric parameter fails here on the implicit conversion to Integer.
        a_int_idAtributo = p_str
    End Sub

    ''' <summary>
    ''' Llamar a la logica de negocios para actualizar los atributos en masa ya que consume mucho tiempo
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub s_aplicarTodo()
        If a_int_idAtributo > 0 Then

            'se crea una instanccia de actualizacion para realizar el cambio en masa 
            Dim creACT As New samm_datos.cat_catalogo_equipo_atributo(website.samm_web.web.f_int_usuarioActual())

            'se crea el arreglo con los id del catalogo 
            Dim intV_atributosAct() As Integer
            ' This collects the ids of all active equipment catalogues as an integer array.
            intV_atributosAct = samm_logica.Miscelanea.f_intV_crearLista(samm_logica.Miscelanea.f_str_campoToComas(samm_datos.cat_catalogo_equipo.f_dttcat_catalogo_equipos("active = 1", "", "id", ""), "id", ","))

            ' The message is shown whatever the result, and no accept event is raised, so the
            ' popup does not close itself.
            lbl_mensaje.Text = creACT.f_str_actualizarXatributo(intV_atributosAct, a_int_idAtributo, website.samm_web.web.f_str_empresaActual("cat_catalogo"), website.samm_web.web.f_str_licencia(True))
        End If
    End Sub

End Class
End Namespace
