Imports samcore
Imports samm_logica.Seguridad
Imports System.Security.Cryptography
Imports capadatos.samm_datos
Imports website.samm_web

Namespace samm_componentes
  Partial Class controles_lic_pop_GenerarSerial
    Inherits Componente

    Private t_obj_criptografia As samcore.ICriptografia = samcore.FabricaCriptografia.f_obj_obtenerCriptografia
    Private m_strV_keys As String(,) = Nothing
    ''' <summary>
    ''' Método usado para establecer los valores en el control
    ''' </summary>
    ''' <remarks>
    ''' ClassDefinition_ID=25
    ''' </remarks>
    Public Overrides Sub s_establecerParametro(ByVal p_str As String)

      ' The record id arrives as the parameter text; loading and saving both key on it.
      Me.a_int_idRegistro = p_str

      Me.s_inicializarControles()

    End Sub

    ''' <summary>
    ''' Acción que se realiza al presionar el botón de CONFIRMAR
    ''' </summary>
    Protected Sub bti_aceptar_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles bti_aceptar.Click

      ' The serial is saved before the button is disabled and the host is told to refresh, so the
      ' reloaded grid shows the new values.
      Me.s_generarSerial()

      bti_aceptar.Enabled = False
      m_bln_cerrarAlAceptar = False

      'Indicar que se actualizó y se debe recargar la página, esto porque se cerro el modal y no se hizo la actualizacion de la cuadricula
      MyBase.OnAceptar(Me, New System.Web.UI.WebControls.CommandEventArgs("actualizar", ""))

    End Sub

    ''' <summary>
    ''' Procesos iniciales usados para poblar y configurar los controles
    ''' </summary>
    ''' <remarks>
    ''' ClassDefinition_ID=26
    ''' </remarks>
    Sub s_inicializarControles()

      Me.lbl_clave.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_clave")
      Me.lbl_serial.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "lic_licencia_serial")

      'Busca la licencia en la base
      Dim l_remLicencia As New lic_licencia(Me.a_int_idRegistro, web.f_int_usuarioActual)

      Me.txt_clave.Text = l_remLicencia.a_str_clave
      Me.txt_serial.Text = l_remLicencia.a_str_serial

      ' The statements are built from the stored serial, so generating a new serial makes earlier
      ' statements stale.
      Me.rptDatos.DataSource = Me.f_dtt_keysXSerial(l_remLicencia.a_str_serial)
      Me.rptDatos.DataBind()

    End Sub
#Region "Metodos"
    ''' <summary>
    ''' Proceso usado para:
    ''' 1) generar la clave aleatoria: esta se guardara en la DB para comparar posteriormente
    ''' 2) generar el serial
    ''' 3) Almacena y muestra el mensaje
    ''' </summary>
    Public Sub s_generarSerial()

      Dim l_str_serial As String = ""
      Dim l_str_clave As String
      Dim l_dtt_licParam As DataTable

      'Genera clave aleatoria
      l_str_clave = samm_logica.Seguridad.f_str_GenerarClave(10)

      l_dtt_licParam = capadatos.samm_datos.lic_licencia_parametro.f_dttlic_licencia_parametros("id_licencia=" & a_int_idRegistro & " and active=1 and esParteSerial = 1", "", "id_parametro, valor,lic_parametro_parametro_codigo", web.f_str_empresaActual("lic_licencia_parametro"))

      ' With no active serial parameter nothing is saved and the existing key and serial stay
      ' unchanged.
      If (l_dtt_licParam.Rows.Count > 0) Then

        'construir los arrays para luego poder generar el serial
        Dim l_strV_valores(l_dtt_licParam.Rows.Count - 1) As String
        Dim l_strV_codigos(l_dtt_licParam.Rows.Count - 1) As String

        For i = 0 To l_dtt_licParam.Rows.Count - 1

          l_strV_valores(i) = l_dtt_licParam.Rows(i)("valor")
          l_strV_codigos(i) = l_dtt_licParam.Rows(i)("lic_parametro_parametro_codigo")

        Next

        ' Values and codes stay aligned by row order; values 5 and A with codes X and Y give
        ' "5|A;X|Y".
        l_str_serial = Join(l_strV_valores, "|") & ";" & Join(l_strV_codigos, "|")

        'Genera serial con la clave
        l_str_serial = t_obj_criptografia.f_str_encriptarSerial(l_str_serial, l_str_clave)

        Dim l_lic_licencia As New lic_licencia(web.f_int_usuarioActual())

        l_lic_licencia.a_int_id = Me.a_int_idRegistro
        l_lic_licencia.a_str_serial = l_str_serial
        l_lic_licencia.a_str_clave = l_str_clave

        Me.lbl_mensaje.Text = l_lic_licencia.f_strActualizar(Nothing)

      Else
        Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "noParametroEsParteSerial") 'Sin parametro que sea parte del serial.
      End If

      ' Empty text after the update is shown as success.
      If (Me.lbl_mensaje.Text = "") Then
        Me.lbl_mensaje.Text = web.f_str_textoDesdeArchivoRecurso("res_mensajes", "actualizacionSatisfactoria") 'Actualización satisfactoria.
      End If

    End Sub

    ''' <summary>
    ''' Retorna los parámetros cargados en IDAE listos para guardar con el serial 
    ''' </summary>
    ''' <param name="p_str_serial">El serial</param> 
    ''' <returns>Un DataTable con la información de los parámetros listos para actualizar en DB</returns> 
    Public Function f_dtt_keysXSerial(p_str_serial As String) As DataTable

      Dim l_dtt_keys As New DataTable
      'Traerse TODOS los parámetros
      Dim l_dtt_licParam As DataTable = lic_licencia_parametro.f_dttlic_licencia_parametros("id_licencia=" & a_int_idRegistro & " and active=1", "", "id_parametro, valor,lic_parametro_parametro_codigo", web.f_str_empresaActual("lic_licencia_parametro"))

      l_dtt_keys.Columns.Add("k")
      l_dtt_keys.Columns.Add("v")
      l_dtt_keys.Columns.Add("sentencia")

      Dim l_drw As DataRow

      ' One row per configuration key, even with no matching parameter; then v and sentencia stay
      ' empty.
      For Each l_claveConfiguracion As enu_claveConfiguracion In [Enum].GetValues(l_claveConfiguracion.GetType)

        Dim l_drwV_licParam() As DataRow

        l_drwV_licParam = l_dtt_licParam.Select("lic_parametro_parametro_codigo='" & l_claveConfiguracion.ToString & "'")

        l_drw = l_dtt_keys.NewRow

        l_drw("k") = l_claveConfiguracion.ToString()

        If (l_drwV_licParam.Length > 0) Then
          ' Only the first matching parameter is used.
          l_drw("v") = l_drwV_licParam(0)("valor")

          ' The value is encrypted with the serial as its key, and the row is found by the stored
          ' hash of the key name.
          l_drw("sentencia") = "update _idae set fechamodificacion=getdate()," & _
                            "v='" & t_obj_criptografia.f_str_encriptar(l_drwV_licParam(0)("valor"), p_str_serial) & "' where k='" & f_str_hashDe(l_claveConfiguracion.ToString) & "'"

        End If

        l_dtt_keys.Rows.Add(l_drw)

      Next

      Return l_dtt_keys


    End Function

    ''' <summary>
    ''' Stored keys are loaded once per instance; returns the first stored hash matching the key, or
    ''' "" when none does.
    ''' </summary>
    Private Function f_str_hashDe(ByVal key As String) As String
      If (m_strV_keys Is Nothing) Then
        m_strV_keys = capadatos.samm_datos.Idae.f_strV_getKeys
      End If

      For Each l_str As String In m_strV_keys
        If (t_obj_criptografia.f_bol_esIgualTextoHASH(key, l_str)) Then
          Return l_str
        End If
      Next
      Return ""
    End Function
#End Region
  End Class
End Namespace
