Imports System.Configuration.ConfigurationManager
Imports capadatos.samm_datos
Imports samcore
Imports samm_logica
Imports website.samm_web

Namespace samm_web
''' <summary>
''' Maps a session token to a technician. If no session matches, a_strToken stays Nothing, which VB
''' compares equal to "", so every data method below returns Nothing.
''' </summary>
Public Class AppSamm
    Public ReadOnly a_idTecnico As Integer
    Private a_strToken As String
    Private m_idOT, m_idEquipo As Integer

    Public Property a_idOT As Integer
        Get
            Return m_idOT
        End Get
        Set(value As Integer)
            m_idOT = value
        End Set
    End Property

    Public ReadOnly Property a_idEquipo As Integer
        Get
            ' The equipment id is loaded from the work order on first read and then cached. If the
            ' lookup gives 0, it is retried on each read.
            If m_idEquipo = 0 AndAlso m_idOT > 0 Then
                m_idEquipo = (New doc_documento_ot(m_idOT, -1)).a_int_id_equipo
            End If

            Return m_idEquipo
        End Get
    End Property

    Public Sub New(ByVal p_strToken As String)
        Dim dttToken As DataTable

        dttToken = f_dttseg_sesiones("sesion='" & f_str_AsegurarSQL(p_strToken) & "'", , "id_usuario_creo")

        If dttToken.Rows.Count > 0 Then
            a_idTecnico = dttToken.Rows(0)(0)
            a_strToken = p_strToken
        End If
    End Sub

    Public Function definiciones() As DataTable
        Dim dtt As New DataTable
        Dim dtr As DataRow
        Dim lista As String = ""
        Dim seccion As String
        ' A non-empty seccionesReporte app setting is sent exactly as written and replaces the
        ' per-company parameter.
        seccion = AppSettings("seccionesReporte")
        If seccion <> "" Then
            lista = seccion
        Else
            ' Each comma-separated number becomes its enu_seccionesReporte member name. A number
            ' with no member stays as digits, and a non-numeric entry throws.
            For Each i As String In Aplicacion.f_str_parametroGeneral(enu_config.sitioTecnicoRT_defectoSeccionesOT.ToString, "ots", f_str_empresaActual).Split(",")
                lista &= CType(i, enu_seccionesReporte).ToString & ","
            Next

            If lista <> "" Then
                lista = lista.Substring(0, lista.Length - 1)
            End If
        End If

        dtr = dtt.NewRow

        dtt.Columns.Add(New DataColumn("img"))
        dtt.Columns.Add(New DataColumn("lblRecomendaciones"))
        dtt.Columns.Add(New DataColumn("lblTrabajos"))
        dtt.Columns.Add(New DataColumn("lblCompromisos"))
        dtt.Columns.Add(New DataColumn("secciones"))
        dtt.Columns.Add(New DataColumn("fechaModRepuestos"))
        dtt.Columns.Add(New DataColumn("urlAPI"))
        dtt.Columns.Add(New DataColumn("esTextoEnriquecido"))

        dtr = dtt.NewRow
        dtr("img") = f_str_sitioWeb() & "/images/app/empresa.png"
        ' DataTable column lookup ignores case, so "lbltrabajos" fills the "lblTrabajos" column.
        dtr("lbltrabajos") = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_trabajos")
        dtr("lblcompromisos") = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_compromisos")
        dtr("lblrecomendaciones") = f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_recomendaciones")
        dtr("secciones") = lista
        dtr("fechaModRepuestos") = Format(f_dat_ultimocambio, "yyyyMMddHHmmss") '20210203134855
        dtr("urlAPI") = AppSettings("urlAPI")
        ' Stored as a Boolean that is True only when the parameter is exactly "1".
        dtr("esTextoEnriquecido") = Aplicacion.f_str_parametroGeneral(enu_config.sitioTecnicoRT_usarCKEditor.ToString, "ots", f_str_empresaActual) = "1"

        dtt.Rows.Add(dtr)

        Return dtt
    End Function

    Private Function f_dat_ultimocambio() As DateTime
        ' Always returns the server's current time, so the value sent in fechaModRepuestos changes
        ' on every call.
        Return Now
    End Function

    Public Function textosDefecto() As DataTable
        Dim dttReturn As DataTable = Nothing

        If a_strToken <> "" Then
            ' The SQL drops the four-character prefix, so "txt_trabajos" is returned as campo
            ' "trabajos".
            dttReturn = f_dttgui_textoDefectos("gui_campotexto_campotexto_codigo in ('txt_compromisos','txt_trabajos','txt_recomendaciones')", , "id,right(gui_campotexto_campotexto_codigo,len(gui_campotexto_campotexto_codigo)-4) campo,textodefecto valor,texto", f_str_empresaActual())
        End If

        Return dttReturn
    End Function

    Public Function bodegas() As DataTable
        Dim dttReturn As DataTable = Nothing

        If a_strToken <> "" Then
            dttReturn = f_dttgen_bodega_usuarios("active=1 and id_usuario=" & a_idTecnico, , "id_bodega as id,gen_bodega_bodega bodega,sugerir defecto", f_str_empresaActual())
        End If

        Return dttReturn
    End Function

    Public Function centrosCosto() As DataTable
        Dim dttReturn As DataTable = Nothing

        If a_strToken <> "" Then
            dttReturn = f_dttdoc_centroCostos(, , "id,centroCosto", f_str_empresaActual())
        End If

        Return dttReturn
    End Function

    Public Function opcionesSugeridos() As DataTable
        Dim dttReturn As DataTable = Nothing

        If a_strToken <> "" Then
            ' Every document type is returned with defecto fixed at 0.
            dttReturn = f_dttdoc_tipoDocumentos(, , "id,tipodocumento opcion,0 defecto", f_str_empresaActual())
        End If

        Return dttReturn
    End Function

    Public Function repuestosSugeridos(ByVal p_int_idOT As Integer) As DataTable
        Dim dttReturn As DataTable = Nothing

        If a_strToken <> "" Then
            dttReturn = FServicios.getServicios("01", , a_idTecnico).repuestosSugeridos(p_int_idOT)
        End If

        Return dttReturn
    End Function

    Public Function elementos(ByVal p_fechaModificacion As DateTime, ByVal tipo As String) As DataTable
        Dim dttDatos, dttRet As DataTable
        Dim dtr As DataRow
        Dim dat As DateTime

        dat = New DateTime(1900, 1, 1)
        dttRet = Nothing
        If a_strToken <> "" Then
            ' For "c" the given date is the first argument and 1900-01-01 the second; "u" swaps
            ' them. Any other tipo returns Nothing.
            Select Case tipo
                Case "c"
                    dttRet = f_dtt_repuestosApp(p_fechaModificacion, dat)
                Case "u"
                    dttRet = f_dtt_repuestosApp(dat, p_fechaModificacion)
                Case "d"
                    ' Reads audited catalogue spare parts changed after the date that are inactive
                    ' or not current. They are returned with an empty codigo and with activo and
                    ' edita set to False.
                    dttDatos = Auditoria.f_dtt_obtenerResultados("([cat_catalogo.repuesto].fechaModificacion>" & f_str_fechaBD_hora(p_fechaModificacion) & ") and (active=0 or vigente=0)", "cat_catalogo.repuesto")

                    dttRet = New DataTable
                    dttRet.Columns.Add(New DataColumn("id"))
                    dttRet.Columns.Add(New DataColumn("elemento"))
                    dttRet.Columns.Add(New DataColumn("codigo"))
                    dttRet.Columns.Add(New DataColumn("activo"))
                    dttRet.Columns.Add(New DataColumn("edita"))

                    For Each dtrOrigen As DataRow In dttDatos.Rows
                        dtr = dttRet.NewRow
                        dtr("id") = dtrOrigen("id_tabla")
                        dtr("elemento") = dtrOrigen("campoPrincipal")
                        dtr("codigo") = ""
                        dtr("activo") = False
                        dtr("edita") = False

                        dttRet.Rows.Add(dtr)
                    Next
                Case Else
                    dttRet = Nothing
            End Select
        End If

        Return dttRet
    End Function

End Class

''' <summary>
''' Unlike AppSamm, a token is accepted here only when exactly one session row matches it.
''' </summary>
Public Class AppSammPlantillas
    Public ReadOnly a_idTecnico As Integer
    Private a_strToken As String

    Public Sub New(ByVal p_strToken As String)
        Dim dttToken As DataTable

        dttToken = f_dttseg_sesiones("sesion='" & f_str_AsegurarSQL(p_strToken) & "'", , "id_usuario_creo")

        If dttToken.Rows.Count = 1 Then
            a_idTecnico = dttToken.Rows(0)(0)
            a_strToken = p_strToken
        End If
    End Sub
End Class
End Namespace
