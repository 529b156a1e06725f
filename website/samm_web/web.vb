' Shared helpers for the site's pages: session-backed values (company, profile, preferences,
' permissions, authenticated third party), column captions from resource files, uploads and
' temp-folder copies of stored files, Excel and PDF exports, and URLs for reports and the API.
' Most methods read HttpContext.Current, so they need a live request with session state, and
' several cache their first result in Session until the session ends. Preferences live in one
' string per user made of ":preferencia:" entries; reads use a session copy loaded once, which
' s_crearTicket clears at login. Captions resolve through f_str_textoRecurso, which falls back to
' f_str_casoEspecialTextoRecurso and f_str_casoCalidadTextoRecurso. Report data passes from
' s_asignarDatasources to SubReportProcess through two Shared fields.
Imports System.Collections.Generic
Imports System.Data
Imports Newtonsoft.Json.Linq
Imports System.Data.OleDb
Imports samm_logica
Imports samcore
Imports System.Data.SqlClient
Imports System.Web
Imports System.Net
Imports System.Web.Mail
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica.Aplicacion
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports System.Web.Security
Imports System.Threading
Imports System.Net.Mail
Imports Newtonsoft.Json
Imports System.Resources
Imports System.Reflection
Imports capadatos
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.Page
Imports System.Drawing
Imports System.Configuration

Namespace samm_web
    Public Class web

        Enum campoActividades
            cat_catalogo_descripcion
            cat_catalogo_actividad_procedimiento
            cat_catalogo_codigoinventario
            cat_catalogo_id_unidad
        End Enum

        ''' <summary>
        ''' No member has an explicit value, so the numbering starts at 0: blanco is 0, rojo is 6
        ''' and disponible is 9; inserting a member shifts every later value.
        ''' </summary>
        Enum enu_coloresCalendario
            blanco
            gris
            naranja
            amaVerde
            amarillo
            verde
            rojo
            beige
            reportada
            disponible
        End Enum

        ''' <summary>
        ''' Campos del formulario de ordenes de trabajo que el parametro "CamposOT" muestra; el
        ''' parametro guarda la lista de sus valores separados por comas.
        ''' </summary>
        Enum enu_campos_oculto
            ''' <summary>
            ''' Each member has a fixed value from 1 to 19, so reordering the members does not
            ''' change the number a field is stored under.
            ''' </summary>
            cargo = 1
            contacto = 2
            contacto_texto = 3
            coordinador = 4
            departamento_solicitud = 5
            diagnostico_inicial = 6
            direccionUbicacion = 7
            documento_codigo = 8
            duracion_estimada = 9
            email = 10
            en_taller = 11
            fax = 12
            fechaCompromiso = 13
            fechaSugerida = 14
            id_sistema = 15
            id_zona = 16
            proveedor = 17
            reclamacion_fabrica = 18
            telefono = 19
        End Enum

        ''' <summary>
        ''' Instance field, filled by the factory each time a web object is created; only the
        ''' instance method str_autenticarXcodigo uses it to validate credentials, which is why that
        ''' method is not Shared.
        ''' </summary>
        Private t_obj_Usuario As IUsuario = FabricaUsuario.f_obtenerUsuario
        ''' <summary>
        ''' Shared, so one list serves every request in the process: s_asignarDatasources replaces
        ''' it on each call and SubReportProcess rewrites its items in place.
        ''' </summary>
        Shared m_dttV_datos As ArrayList
        ''' <summary>
        ''' Guards SubReportProcess so the sub-data-source conversion runs at most once after each
        ''' s_asignarDatasources call, which resets it to False.
        ''' </summary>
        Private Shared m_bol_ejecutoSubReporte As Boolean = False

        ''' <summary>
        ''' Decides from the "ots" module setting whether cancelling a programming of the given type
        ''' needs a reason. The setting's value is a comma-separated list of programming type ids,
        ''' for example "2, 5": id 5 matches " 5" after Trim and returns True, id 3 returns False.
        ''' </summary>
        Public Shared Function f_bol_motivoCancelacionObligatorio(p_int_idTipoProgramacion As Integer, p_str_eid As String) As Boolean
            Dim dtt As DataTable = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'ots' and config = '" & enu_config.cfg_motivoCancelacionObligatorio.ToString & "'", "", "valor", p_str_eid)

            'Si el parámetro no existe todos los tipos de programación requieren justificación
            If dtt.Rows.Count = 0 Then Return True

            ' Only the first matching config row is read. An empty value splits into one empty
            ' string, which never equals an integer's text, so an empty list makes every type
            ' optional.
            For Each idTipoProgramacion As String In dtt.Rows(0)("valor").ToString.Split(",")
                If idTipoProgramacion.Trim = p_int_idTipoProgramacion.ToString Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' The session counts as expired on any of three checks, in this order: a closing time
        ''' stored in Session has passed, the company or profile is missing from Session, or no
        ''' seg_sesion row carries the given session text.
        ''' </summary>
        Public Shared Function f_bln_sesionVencida(p_str_sesion As String) As Boolean
            If HttpContext.Current.Session("samm_horaCierreSesion") IsNot Nothing Then
                ' Session values are Object, so this compares through late binding; the stored
                ' value must convert to a date.
                If HttpContext.Current.Session("samm_horaCierreSesion") < Now Then Return True
            End If
            ' Or evaluates both sides; each is only an Is Nothing test, so nothing here throws.
            If HttpContext.Current.Session("samm_eid") Is Nothing Or HttpContext.Current.Session("samm_idPerfil") Is Nothing Then Return True

            ' Single quotes are doubled so the session text stays one SQL literal. The company
            ' comes from f_str_empresaActual("seg_sesion"), which is "01" when that table is not
            ' multi-company. s_cerrarSesionBD overwrites the stored text, after which this lookup
            ' finds no row.
            Dim dtt As DataTable = capadatos.samm_datos.seg_sesion.f_dttseg_sesiones("sesion='" & p_str_sesion.Replace("'", "''") & "'", "", "id", f_str_empresaActual("seg_sesion"))
            If dtt.Rows.Count = 0 Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Caches in Session whether the current company is a leaf. Not on a missing value
        ''' (Nothing, read as 0) gives True, and so does Not on a stored False, so the check runs
        ''' again on every call until it returns True.
        ''' </summary>
        Shared Function f_bln_empresaActualEsHoja() As Boolean
            If Not (HttpContext.Current.Session("samm_nodoHoja")) Then HttpContext.Current.Session("samm_nodoHoja") = f_bol_esEmpresaHoja(f_str_empresaActual())
            Return HttpContext.Current.Session("samm_nodoHoja")
        End Function
        ''' <summary>
        ''' Guarantees Session("samm_eid") holds a company: it is filled with the default company
        ''' when missing and again when present but empty.
        ''' </summary>
        Shared Function f_str_empresaActual() As String
            If HttpContext.Current.Session("samm_eid") Is Nothing Then HttpContext.Current.Session("samm_eid") = samm_logica.Aplicacion.f_str_EmpresaPorDefecto()
            ' Not (x <> "") is True only when the stored company is the empty string, so an empty
            ' value is replaced as well as a missing one.
            If Not HttpContext.Current.Session("samm_eid") <> "" Then

                HttpContext.Current.Session("samm_eid") = samm_logica.Aplicacion.f_str_EmpresaPorDefecto()
            End If
            Return HttpContext.Current.Session("samm_eid")
        End Function
        ''' <summary>
        ''' The user's own company, stored at login by s_crearTicket. When nothing is stored, VB
        ''' compares Nothing as equal to "", so the result is "".
        ''' </summary>
        Shared Function f_str_empresaUsuario() As String
            If HttpContext.Current.Session("samm_eidUsuario") <> "" Then Return HttpContext.Current.Session("samm_eidUsuario") Else Return ""
        End Function
        ''' <summary>
        ''' Tables that are not multi-company always use company "01", so every read of such a table
        ''' looks at one shared set of rows whatever company the user is in.
        ''' </summary>
        Shared Function f_str_empresaActual(p_str_tabla As String) As String
            If f_bol_tablaMultiempresa(p_str_tabla) Then Return f_str_empresaActual() Else Return "01"
        End Function
        ''' <summary>
        ''' The forms ticket name holds the user id (s_crearTicket passes int_id_usuario to
        ''' GetAuthCookie), so the name converts to Integer here. Anonymous requests get -1, which
        ''' callers such as f_str_leerPreferencia treat as no user.
        ''' </summary>
        Shared Function f_int_usuarioActual() As Integer
            If (HttpContext.Current.User.Identity.IsAuthenticated) Then Return HttpContext.Current.User.Identity.Name Else Return -1
        End Function

        ''' <summary>
        ''' Get the license of the customer that is associated in the db. 
        ''' </summary>
        ''' <param name="p_bol_bas">Descriptor value</param>
        ''' <returns>String that represents the license key</returns>
        Public Shared Function f_str_licencia(Optional p_bol_bas As Boolean = True) As String
            Return FabricaLicencia.f_obj_obtenerLicencia.f_str_obtenerLicencia(p_bol_bas)
        End Function

        ''' <summary>
        ''' When the general setting FechaHoraServidor equals 1, the time comes from the database
        ''' server through SYSDATETIME(). Any other value, or no row at all, gives the web server's
        ''' Now.
        ''' </summary>
        Shared Function f_dta_fechaConfigurada() As DateTime
            Dim dtt As DataTable = capadatos.samm_datos.gen_config.f_dttgen_configes("modulo = 'general' and config = 'FechaHoraServidor'", "", "", f_str_empresaActual())
            If dtt.Rows.Count > 0 Then
                If dtt.Rows(0)("valor") = 1 Then
                    Dim dtt2 As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("Select SYSDATETIME() as [SYSDATETIME]")
                    ' If the query returns no rows, the function reaches End Function without a
                    ' Return and yields the default DateTime value.
                    If dtt2.Rows.Count > 0 Then
                        Return Convert.ToDateTime(dtt2.Rows(0)("SYSDATETIME"))
                    End If
                Else
                    Return Now
                End If
            Else
                Return Now
            End If
        End Function

        ''' <summary>
        ''' The profile id is stored at login. When it is missing it is read from the current user's
        ''' seg_usuario record and cached, so later profile changes are not seen until the session
        ''' restarts.
        ''' </summary>
        Shared Function f_str_rolActual() As String
            If HttpContext.Current.Session("samm_idPerfil") Is Nothing Then HttpContext.Current.Session("samm_idPerfil") = New capadatos.samm_datos.seg_usuario(f_int_usuarioActual(), -1).a_int_id_perfil
            Return HttpContext.Current.Session("samm_idPerfil")
        End Function
        Shared Function f_int_usuarioWebService() As Integer
            Return 1
        End Function

        ''' <summary>
        ''' Adds a trailing "/" so callers can append relative API paths directly: a setting ending
        ''' in "api" becomes "api/". A missing urlAPI setting makes EndsWith throw.
        ''' </summary>
        Shared Function f_str_sitioApi() As String
            Dim p_str_ruta As String = ConfigurationManager.AppSettings("urlAPI")
            If Not (p_str_ruta.EndsWith("/")) Then
                p_str_ruta = p_str_ruta & "/"
            End If

            Return p_str_ruta
        End Function

        Shared Function f_str_sitioWeb() As String
            Dim req As HttpRequest = HttpContext.Current.Request
            Dim p_str_ruta As String
            If req.IsSecureConnection Then
                p_str_ruta = "https://" & req.Url.Host & ":" & req.Url.Port & IIf(req.ApplicationPath = "/", "", req.ApplicationPath)
            Else
                p_str_ruta = "http://" & req.Url.Host & ":" & req.Url.Port & IIf(req.ApplicationPath = "/", "", req.ApplicationPath)
            End If
            Return p_str_ruta
        End Function

        ''' <summary>
        ''' Renames the columns of the given collection in place to display captions and returns the
        ''' same collection. Lookup order: res_campoGrilla through f_str_textoRecurso, then
        ''' res_nombreColumna by the raw name, then the name unchanged. ResourceManager.GetString
        ''' returns Nothing for a missing key, and VB treats Nothing = "" as True, so each fallback
        ''' is reached.
        ''' </summary>
        Shared Function f_colV_nombreColumnas(ByVal p_colV_columnas As System.Data.DataColumnCollection, ByVal p_str_tabla As String) As System.Data.DataColumnCollection
            Dim m_rsm_recursos As New ResourceManager("Resources.res_nombreColumna", System.Reflection.Assembly.Load("App_GlobalResources"))
            Dim m_str_texto As String
            For Each column As DataColumn In p_colV_columnas
                m_str_texto = f_str_textoRecurso(column.ColumnName, p_str_tabla, True)
                If m_str_texto = "" Then
                    m_str_texto = m_rsm_recursos.GetString(column.ColumnName)
                    If m_str_texto = "" Then m_str_texto = column.ColumnName
                End If
                ' A DataColumnCollection rejects duplicate names, so a caption that already names
                ' another column is skipped and that column keeps its original name.
                If Not (p_colV_columnas.Contains(m_str_texto)) Then
                    column.ColumnName = m_str_texto
                End If

            Next
            Return p_colV_columnas
        End Function

        'Obtener el texto de una columna para mostrarse en la grilla. Se utiliza en las grillas para centralizar la creación del texto que se le mostrara al usuario
        'Si el método recibe exception de multiempresa
        Shared Function f_str_textoRecurso(ByVal p_str_columna As String, ByVal p_str_tabla As String, Optional ByVal p_bol_textoGrilla As Boolean = True) As String
            ' res_campoGrilla holds the grid captions and res_metadata the form captions;
            ' p_bol_textoGrilla picks between them. Both are loaded from the App_GlobalResources
            ' assembly on every call.
            Dim m_rsm_recursos As ResourceManager
            If p_bol_textoGrilla Then
                m_rsm_recursos = New ResourceManager("Resources.res_campoGrilla", System.Reflection.Assembly.Load("App_GlobalResources"))
            Else
                m_rsm_recursos = New ResourceManager("Resources.res_metadata", System.Reflection.Assembly.Load("App_GlobalResources"))
            End If

            Dim m_str_texto As String
            ' The multi-company column always takes its caption from res_nombreColumna, whichever
            ' file was chosen above.
            If p_str_columna = enu_multiempresa.multiempresa.ToString Then
                Return New ResourceManager("Resources.res_nombreColumna", System.Reflection.Assembly.Load("App_GlobalResources")).GetString("multiempresa")
            End If
            ' Exact key: dots become underscores and the text is lowercased, so
            ' "ort_reporteTecnico.numero" looks up "ort_reportetecnico_numero".
            m_str_texto = m_rsm_recursos.GetString(p_str_columna.Replace(".", "_").ToLower)
            ' Second try: the table prefix is removed from the column. For table
            ' "ort_reporteTecnico" and column "ort_reporteTecnico_numero", the prefix is cut, the
            ' leading "_" dropped, and the key becomes "numero". Is Nothing is used here, so only
            ' a missing key triggers the retry.
            If m_str_texto Is Nothing And p_str_columna.StartsWith(p_str_tabla) And p_str_tabla <> "" Then
                p_str_columna = p_str_columna.Replace(p_str_tabla, "")
                If p_str_columna.StartsWith("_") Then p_str_columna = p_str_columna.Remove(0, 1)
                m_str_texto = m_rsm_recursos.GetString(p_str_columna.Replace(".", "_").ToLower)
            End If
            ' Columns shaped like "id_x_y" (three parts) are foreign keys. Their caption is always
            ' built from the table and returned even when missing, so the exact-match result from
            ' above is discarded for them.
            If p_str_columna.StartsWith("id_") AndAlso p_str_columna.Split("_").Length = 3 Then
                ' Document tables containing a dot, and catalog tables, keep only their first two
                ' name parts: "doc_documento.cotizacion" becomes "doc_documento_", and the key is
                ' that prefix joined directly to the column, as in "doc_documento_id_x_y".
                If (p_str_tabla.Contains(".") AndAlso p_str_tabla.Contains("documento")) Or p_str_tabla.Contains("catalogo") Then
                    p_str_tabla = p_str_tabla.Replace(".", "_")
                    p_str_tabla = p_str_tabla.Split("_")(0) & "_" & p_str_tabla.Split("_")(1) & "_"
                    m_str_texto = m_rsm_recursos.GetString(p_str_tabla.ToLower & p_str_columna)
                Else
                    m_str_texto = m_rsm_recursos.GetString(p_str_tabla.ToLower & "_" & p_str_columna)
                End If
                Return m_str_texto
            ElseIf m_str_texto <> "" Then 'Caso exacto
                Return m_str_texto
            Else 'casos particulares 
                ' Columns from a table name with a dot are treated as select aliases of a joined
                ' table, except audit columns ending in usuario_modifico or usuario_creo. A table
                ' that splits into two "_" parts is passed whole; one that splits into three is
                ' tried by its second part and then by its third.
                If p_str_tabla.Contains(".") Then
                    If p_str_columna.Split("_").Length > 2 AndAlso Not p_str_columna.EndsWith("usuario_modifico") And Not p_str_columna.EndsWith("usuario_creo") Then
                        'Caso Alias en select
                        If p_str_tabla.Split("_").Length = 2 Then
                            m_str_texto = f_str_casoEspecialTextoRecurso(p_str_columna, p_str_tabla, m_rsm_recursos, p_bol_textoGrilla)
                        ElseIf p_str_tabla.Split("_").Length = 3 Then
                            m_str_texto = f_str_casoEspecialTextoRecurso(p_str_columna, p_str_tabla.Split("_")(1), m_rsm_recursos, p_bol_textoGrilla)
                            If m_str_texto = "" Then m_str_texto = f_str_casoEspecialTextoRecurso(p_str_columna, p_str_tabla.Split("_")(2), m_rsm_recursos, p_bol_textoGrilla)
                        End If
                    End If

                    ' Fallback shared by both branches: the key is table and column joined by "_",
                    ' dots replaced and lowercased.
                    If m_str_texto = "" Then m_str_texto = m_rsm_recursos.GetString(p_str_tabla.Replace(".", "_").ToLower & "_" & p_str_columna.Replace(".", "_").ToLower)
                Else
                    m_str_texto = m_rsm_recursos.GetString(p_str_tabla.Replace(".", "_").ToLower & "_" & p_str_columna.Replace(".", "_").ToLower)
                    ' Tables without a dot that still have no caption try the compound-name rules
                    ' in f_str_casoCalidadTextoRecurso.
                    If m_str_texto = "" Then m_str_texto = f_str_casoCalidadTextoRecurso(p_str_columna, m_rsm_recursos)
                End If

                If m_str_texto <> "" Then
                    Return m_str_texto
                Else
                    ' Last resort: res_nombreColumna by the untouched column name, which can still
                    ' be Nothing when no file has the key.
                    m_rsm_recursos = New ResourceManager("Resources.res_nombreColumna", System.Reflection.Assembly.Load("App_GlobalResources"))
                    Return m_rsm_recursos.GetString(p_str_columna)
                End If

            End If
        End Function

        ''' <summary>
        ''' Builds captions for compound column names by rearranging their "_" parts and joining two
        ''' captions with " - ". Only names with more than three parts, or "id_" names with exactly
        ''' three, are handled; anything else returns "". Dots inside parts become underscores and
        ''' keys are lowercased.
        ''' </summary>
        Private Shared Function f_str_casoCalidadTextoRecurso(ByVal p_str_columna As String, ByVal p_rsm_recursos As System.Resources.ResourceManager) As String
            Dim m_str_texto As String = ""
            If p_str_columna.Split("_").Length > 3 Then
                Dim m_str_tipo As String = p_str_columna.Split("_")(2)
                Dim m_str_sufijado As String = p_str_columna.Split("_")(3)
                ' For a third part of "padre", the key is part0_part1_part0_part3_padre:
                ' "x_y_padre_z" looks up "x_y_x_z_padre".
                If m_str_tipo = "padre" Then
                    m_str_texto = p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(0).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(3).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(2).Replace(".", "_").ToLower)
                    ' With five or more parts a second caption is always appended: for
                    ' "x_y_padre_z_w" the result ends in " - " plus the caption for "x_y_z_w". If
                    ' the first lookup was empty it falls back to "x_y_y_padre" before that.
                    If p_str_columna.Split("_").Length > 4 Then
                        'EL USUARIO 
                        If m_str_texto = "" Then m_str_texto = p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(2).Replace(".", "_").ToLower)
                        m_str_texto = m_str_texto & " - " & p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(3).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(4).Replace(".", "_").ToLower)
                    End If

                    ' Still empty: the caption of "x_y_y_padre" joined by " - " to the caption of
                    ' "x_y_z". A missing key here adds nothing, so the result can start or end
                    ' with " - ".
                    If m_str_texto = "" Then
                        m_str_texto = p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(2).Replace(".", "_").ToLower)
                        m_str_texto = m_str_texto & " - " & p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(3).Replace(".", "_").ToLower)
                    End If

                ElseIf p_str_columna.Split("_").Length > 4 Then
                    ' Five or more parts without "padre": a fourth part of "id" takes the first
                    ' caption from "x_y_y_<part2>", otherwise from "x_y_<part3>_<part2>". Both
                    ' cases then append " - " and the caption of "x_y_<part3>_<part4>".
                    If p_str_columna.Split("_")(3) = "id" Then
                        m_str_texto = p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(2).Replace(".", "_").ToLower)
                    Else
                        m_str_texto = p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(3).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(2).Replace(".", "_").ToLower)
                    End If
                    m_str_texto = m_str_texto & " - " & p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(3).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(4).Replace(".", "_").ToLower)

                ElseIf p_str_columna.Split("_").Length = 4 Then
                    ' Exactly four parts: "x_y_a_b" tries "x_y_b_a", then "x_y_y_a". The " -
                    ' x_y_b" suffix is added only when that second lookup found something.
                    m_str_texto = p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(3).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(2).Replace(".", "_").ToLower)
                    If m_str_texto = "" Then
                        m_str_texto = p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(2).Replace(".", "_").ToLower)
                        If m_str_texto <> "" Then m_str_texto = m_str_texto & " - " & p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower & "_" & p_str_columna.Split("_")(3).Replace(".", "_").ToLower)
                    End If

                End If
            ElseIf p_str_columna.StartsWith("id_") AndAlso p_str_columna.Split("_").Length = 3 Then
                ' "id_a_b" is captioned by the key "id_a".
                m_str_texto = p_rsm_recursos.GetString(p_str_columna.Split("_")(0).ToLower & "_" & p_str_columna.Split("_")(1).Replace(".", "_").ToLower)
            End If

            Return m_str_texto
        End Function

        ''' <summary>
        ''' Resolves a select alias built from a table name: the column must start with the table,
        ''' either with its dots turned to underscores or unchanged. A column shorter than the table
        ''' returns "" at once, so the Substring calls below never run past the end.
        ''' </summary>
        Private Shared Function f_str_casoEspecialTextoRecurso(ByVal p_str_columna As String, ByVal p_str_tabla As String, ByVal p_rsm_recursos As System.Resources.ResourceManager, ByVal p_bol_textoGrilla As Boolean) As String
            Dim m_str_texto As String
            If p_str_columna.Length < p_str_tabla.Length Then Return ""
            ' Replacing "." with "_" keeps the length, so the prefix length still matches. For
            ' table "doc_documento.ot" and column "doc_documento_ot_fecha", the field is "fecha"
            ' (the +1 skips the separator) and the first key is "doc_documento_fecha".
            If p_str_columna.Substring(0, p_str_tabla.Length) = p_str_tabla.Replace(".", "_") Then
                Dim m_str_nombreCampo As String = p_str_columna.Substring(p_str_tabla.Length + 1)
                m_str_texto = p_rsm_recursos.GetString(p_str_tabla.Split(".")(0) & "_" & m_str_nombreCampo.Replace(".", "_").ToLower)
                If m_str_texto = "" Then
                    m_str_texto = p_rsm_recursos.GetString(p_str_tabla.Split(".")(0).Replace(".", "_").ToLower & "_" & m_str_nombreCampo.Replace(".", "_").ToLower)
                    If m_str_texto = "" Then
                        m_str_texto = f_str_casoCalidadTextoRecurso(m_str_nombreCampo, p_rsm_recursos)
                        ' Last try for this branch: the field is captioned as if it belonged to
                        ' the table named by its own first two parts, through a recursive call to
                        ' f_str_textoRecurso.
                        If (m_str_texto = "" And m_str_nombreCampo.Split("_").Length > 2) Then m_str_texto = f_str_textoRecurso(m_str_nombreCampo, m_str_nombreCampo.Split("_")(0) & "_" & m_str_nombreCampo.Split("_")(1), p_bol_textoGrilla)
                    End If
                End If
                Return m_str_texto
            ElseIf p_str_columna.Substring(0, p_str_tabla.Length) = p_str_tabla Then
                m_str_texto = p_rsm_recursos.GetString(p_str_columna.Replace(".", "_").ToLower)
                If m_str_texto = "" Then
                    Dim m_str_nombreCampo As String = p_str_columna.Split("_")(2)
                    Dim m_str_aux As String = p_str_tabla & "_" & m_str_nombreCampo & "_"
                    Dim m_str_campo As String = p_str_columna.Substring(m_str_aux.Length)
                    ' Substring(4) drops a four-character prefix such as "equ_". For table
                    ' "equ_equipo" and column "equ_equipo_padre_equipo", the qualifier is "padre",
                    ' the field "equipo" equals "equipo", and the key is
                    ' "equ_equipo_equ_equipo_padre"; otherwise the key is "<tabla>_<field>".
                    If m_str_campo = p_str_tabla.Substring(4) Then
                        Return p_rsm_recursos.GetString(p_str_tabla.Replace(".", "_").ToLower & "_" & p_str_tabla.Substring(0, 4) & m_str_campo.Replace(".", "_").ToLower & "_" & m_str_nombreCampo)
                    Else
                        Return p_rsm_recursos.GetString(p_str_tabla.Replace(".", "_").ToLower & "_" & m_str_campo.Replace(".", "_").ToLower)
                    End If
                Else
                    Return m_str_texto
                End If
            Else
                Return f_str_casoCalidadTextoRecurso(p_str_columna, p_rsm_recursos)
            End If

        End Function

        ''' <summary>
        ''' Grid page size from user preferences. A layout preference that is set and is not "1"
        ''' means horizontal layout and uses samm_registrosPorGrillaH (default 30); otherwise
        ''' samm_registrosPorGrillaV (default 15). Non-numeric values fall back to the defaults.
        ''' </summary>
        Public Shared Function f_int_numeroRegistrosGrilla() As Integer
            If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                If f_str_leerPreferencia("samm_registrosPorGrillaH") <> "" AndAlso IsNumeric(f_str_leerPreferencia("samm_registrosPorGrillaH")) Then
                    Return CInt(f_str_leerPreferencia("samm_registrosPorGrillaH"))
                Else
                    Return CInt(30)
                End If
            End If

            If f_str_leerPreferencia("samm_registrosPorGrillaV") <> "" AndAlso IsNumeric(f_str_leerPreferencia("samm_registrosPorGrillaV")) Then
                Return CInt(f_str_leerPreferencia("samm_registrosPorGrillaV"))
            Else
                Return 15
            End If
        End Function

        ''' <summary>
        ''' Uses the same layout test as f_int_numeroRegistrosGrilla; the two must change together
        ''' or page size and form layout will disagree.
        ''' </summary>
        Public Shared Function f_bol_formularioHorizontal() As Boolean
            If f_str_leerPreferencia("samm_disposicionPantalla") <> "" AndAlso f_str_leerPreferencia("samm_disposicionPantalla") <> "1" Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Saves an uploaded file at the given server path and returns "" on success, or a message
        ''' text: a resource message for no file or a rejected extension, or the exception message
        ''' if saving fails. Callers detect success by comparing with "".
        ''' </summary>
        Public Shared Function f_str_subirArchivo(ByVal p_str_nombreArchivo As String, ByVal p_hpf_archivo As HttpPostedFile, Optional ByVal p_str_extensionesValidas As String = "*") As String
            Dim m_str_archivoSubido As String = ""
            Dim mVectorValidas As Array = p_str_extensionesValidas.Split(",")
            Dim rm As ResourceManager = New ResourceManager("Resources.res_mensajes", System.Reflection.Assembly.Load("App_GlobalResources"))
            If p_hpf_archivo Is Nothing Then Return rm.GetString("noHaySeleccion")

            ' Keeps the text after the last backslash, so a full client-side Windows path reduces
            ' to the bare file name.
            m_str_archivoSubido = p_hpf_archivo.FileName.Split("\")(p_hpf_archivo.FileName.Split("\").Length - 1)

            ' The extension is the text after the last dot and is matched exactly, case included,
            ' against the comma list with no trimming: with "pdf,jpg", "foto.JPG" is rejected and
            ' " jpg" (with a space) would never match.
            If p_str_extensionesValidas <> "*" And Array.IndexOf(mVectorValidas, m_str_archivoSubido.Split(".")(m_str_archivoSubido.Split(".").Length - 1)) = -1 Then Return rm.GetString("verificarInformacion")

            Try
                p_hpf_archivo.SaveAs(p_str_nombreArchivo)
            Catch ex As Exception
                Return ex.Message
            End Try
            ' Paths containing ".jpg" or ".JPG" go through the image converter after saving; other
            ' spellings such as ".Jpg" match neither test and are kept as uploaded.
            If p_str_nombreArchivo.Contains(".jpg") Then
                Dim MiscelaneaImagen As New MiscelaneaImagen
                MiscelaneaImagen.s_covertirImagen(p_str_nombreArchivo)
            End If
            If p_str_nombreArchivo.Contains(".JPG") Then
                Dim MiscelaneaImagen As New MiscelaneaImagen
                MiscelaneaImagen.s_covertirImagen(p_str_nombreArchivo)
            End If
            Return ""
        End Function

        ''' <summary>
        ''' Renders the table through a DataGrid into HTML, wraps it in a page whose meta tag
        ''' declares Excel content, and writes it as UTF-8 to
        ''' plantillas/descargas/&lt;carpeta&gt;/&lt;hoja&gt;.xls, with spaces in the sheet name
        ''' turned into underscores. The path is mapped relative to the current request.
        ''' </summary>
        Public Shared Sub s_exportarExcelservidor(ByVal p_dtt As DataTable, ByVal p_str_nombreHoja As String, ByVal p_str_carpeta_nombre As String, Optional ByVal p_str_guardar As String = Nothing)
            Try
                Dim dg As New DataGrid
                Dim m_str_url As String = ""
                dg.DataSource = p_dtt
                dg.DataBind()
                Dim m_str_texto As String = f_str_controlToHtmlPlano(dg, False)
                ' VB string comparison treats Nothing and "" as equal, so the file is written when
                ' p_str_guardar is omitted or empty, and no file is written for any other value.
                If (p_str_guardar = Nothing) Then
                    m_str_url &= "<head><meta http-equiv=""Content-Type"" content=""application/vnd.ms-excel; charset=UTF-8""></head><body>"
                    m_str_url &= m_str_texto
                    m_str_url &= "</body>"
                    Dim outstr() As Byte
                    Dim obj As New UTF8Encoding(True)
                    outstr = obj.GetBytes(m_str_url)
                    ' CreateDirectory does nothing when the folder already exists, so repeated
                    ' exports into one folder do not fail here.
                    Directory.CreateDirectory(HttpContext.Current.Server.MapPath("../../plantillas/descargas/" & p_str_carpeta_nombre))
                    File.WriteAllBytes(HttpContext.Current.Server.MapPath("../../plantillas/descargas/" & p_str_carpeta_nombre & "/" & p_str_nombreHoja.Replace(" ", "_") & ".xls"), outstr)
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub
        ''' <summary>
        ''' Sends the table to the browser as a workbook built with the OfficeOpenXml package and
        ''' ends the response. When p_str_guardar is 1 it first writes an HTML copy to
        ''' plantillas/descargas. The table name, taken from the sheet name when empty, also names
        ''' the worksheet.
        ''' </summary>
        Public Shared Sub s_exportarExcel(ByVal p_dtt As DataTable, ByVal p_str_nombreHoja As String, Optional ByVal p_str_guardar As String = Nothing)
            If p_dtt.TableName = "" Then p_dtt.TableName = p_str_nombreHoja
            Dim dg As New DataGrid
            Dim m_str_url As String = HttpContext.Current.Server.MapPath("../../plantillas/descargas/" & p_str_nombreHoja.Replace(" ", "_") & ".xls")
            Dim m_str_path As String = ""
            HttpContext.Current.Response.Clear()
            HttpContext.Current.Response.AddHeader("content-disposition", "attachment;filename=" & p_str_nombreHoja.Replace(" ", "_") & ".xls")
            dg.DataSource = p_dtt
            dg.DataBind()
            Dim m_str_texto As String = f_str_controlToHtmlPlano(dg, False)
            ' An omitted p_str_guardar (Nothing) converts to 0 in this comparison, so the HTML
            ' copy is written only when "1" is passed.
            If (p_str_guardar = 1) Then
                m_str_path &= "<head><meta http-equiv=""Content-Type"" content=""application/vnd.ms-excel; charset=UTF-8""></head><body>"
                m_str_path &= m_str_texto
                m_str_path &= "</body>"

                Dim fs As FileStream = File.Create(m_str_url)
                Dim outstr() As Byte
                Dim obj As New UTF8Encoding(True)
                outstr = obj.GetBytes(m_str_path)
                fs.Write(outstr, 0, outstr.Length)
                fs.Close()
            End If

            Dim package As ExcelPackage = New ExcelPackage()
            Dim ws As ExcelWorksheet = package.Workbook.Worksheets.Add(p_dtt.TableName.ToString.Replace(".", "_"))

            ' Row 1 receives the column headers, so data occupies rows 2 to Rows.Count + 1: ten
            ' rows fill rows 2 to 11, the range formatted below.
            ws.Cells(1, 1).LoadFromDataTable(p_dtt, True)
            Dim intfila = 1
            For Each col As DataColumn In p_dtt.Columns
                ' Only the first data row decides whether a column gets the date-time format. An
                ' empty table leaves row 2 empty, IsDate is False and no column is formatted.
                If IsDate(ws.Cells(2, intfila).Value) Then
                    ws.Cells(2, intfila, p_dtt.Rows.Count + 1, intfila).Style.Numberformat.Format = "d/m/yyyy hh:mm:ss"
                End If
                intfila = intfila + 1
            Next

            Dim mstream As System.IO.MemoryStream = New System.IO.MemoryStream()
            package.SaveAs(mstream)
            mstream.WriteTo(HttpContext.Current.Response.OutputStream)

            HttpContext.Current.Response.AddHeader("Content-Disposition", "attachment;filename=" & p_str_nombreHoja.Replace(" ", "_") & ".xls")
            ' Response.End stops page processing here, so nothing after a call to this method runs
            ' for the request.
            HttpContext.Current.Response.End()
        End Sub

        ''' <summary>
        ''' Columns for a table's grid: every column when p_bol_todasColumnas is set; otherwise the
        ''' user's saved order under the preference "samm_orden(&lt;tabla&gt;)", and when that is
        ''' empty the default list from f_str_todasColumnas with its last flag True.
        ''' </summary>
        Public Shared Function f_str_columnasGrilla(ByVal p_str_tabla As String, Optional ByVal p_bol_todasColumnas As Boolean = False, ByVal Optional p_bln_soloPrincipalesForaneas As Boolean = False _
                                                    , Optional p_bln_exportar As Boolean = False) As String
            If p_bol_todasColumnas Then
                Return samm_logica.Aplicacion.f_str_todasColumnas(p_str_tabla, p_bln_soloPrincipalesForaneas, False)
            Else
                If f_str_leerPreferencia("samm_orden(" & p_str_tabla & ")") = "" Then
                    Return samm_logica.Aplicacion.f_str_todasColumnas(p_str_tabla, p_bln_soloPrincipalesForaneas, True)
                Else
                    Return f_str_leerPreferencia("samm_orden(" & p_str_tabla & ")")
                End If
            End If
        End Function

        ''' <summary>
        ''' Writes the text to the path, replacing any existing file, and returns "" or the write
        ''' error message. The StreamWriter is created outside the Try, so an invalid path throws
        ''' instead of returning a message.
        ''' </summary>
        Public Shared Function f_str_guardarArchivoPlano(p_str_ruta As String, p_str_texto As String) As String
            Dim sw As New StreamWriter(p_str_ruta)
            Dim m_str_excepcion As String = ""
            Try
                sw.Write(p_str_texto)
            Catch ex As Exception
                m_str_excepcion = ex.Message
            Finally
                sw.Close()
            End Try
            Return m_str_excepcion
        End Function

        ''' <summary>
        ''' Renders a web control to its HTML text without a page. With p_bol_limpiarEntersYtabs it
        ''' removes every LF, CR and tab, giving single-line markup. Nothing in gives "".
        ''' </summary>
        Public Shared Function f_str_controlToHtmlPlano(p_obj As WebControl, Optional ByVal p_bol_limpiarEntersYtabs As Boolean = False) As String
            If p_obj Is Nothing Then Return ""
            Dim sb As New StringBuilder()
            Dim sw As New StringWriter(sb)
            Dim hw As New HtmlTextWriter(sw)
            Dim m_str_texto As String = ""
            p_obj.RenderControl(hw)
            m_str_texto = sb.ToString
            If p_bol_limpiarEntersYtabs Then
                m_str_texto = m_str_texto.Replace(Chr(10), "")
                m_str_texto = m_str_texto.Replace(Chr(13), "")
                m_str_texto = m_str_texto.Replace(Chr(9), "")
            End If
            Return m_str_texto
        End Function
        ''' <summary>
        ''' Returns the text "True" when the active third party with that id is flagged as provider
        ''' or client, and "False" otherwise or when no row matches. Val reads leading digits, so
        ''' "12abc" searches id 12 and non-numeric text searches id 0.
        ''' </summary>
        Public Shared Function f_str_TerceroXcarpeta(p_str_tabla As String, p_str_id As String) As String
            Dim m_obj_dt As DataTable
            m_obj_dt = capadatos.samm_datos.ter_tercero.f_dttter_terceros("active = 1 and id = " & CLng(Val(p_str_id)) & " ", "", "id,tercero,esCliente,esProveedor", f_str_empresaActual)
            Dim p_proveedor As String = Nothing, p_cliente As String = Nothing
            Dim p_bol_tercero As String
            p_bol_tercero = False
            If m_obj_dt.Rows.Count > 0 Then
                For Each m_dtr As DataRow In m_obj_dt.Rows
                    p_proveedor = m_dtr("esProveedor")
                    p_cliente = m_dtr("esCliente")
                Next
                If p_proveedor Then
                    p_bol_tercero = True

                ElseIf p_cliente Then
                    p_bol_tercero = True
                End If
            End If
            Return p_bol_tercero
        End Function
        ''' <summary>
        ''' "True" when the third party has at least one active contact linked to a user (id_usuario
        ''' &gt; 0), else "False".
        ''' </summary>
        Public Shared Function f_str_clienteAsoaciadoXtercero(p_str_tabla As String, p_str_id As String) As String
            Dim m_obj_dt As DataTable
            m_obj_dt = capadatos.samm_datos.ter_contacto.f_dttter_contactos("active = 1 and id_tercero = " & CLng(Val(p_str_id)) & " and id_usuario > 0 ", "", "", f_str_empresaActual)
            Dim esCliente As String = False
            If m_obj_dt.Rows.Count > 0 Then
                esCliente = True
            End If

            Return esCliente
        End Function

        ''' <summary>
        ''' Lists the files of a site-relative folder as rows of file name, name without extension
        ''' and relative link. Returns Nothing when the folder does not exist, so callers test for
        ''' Nothing before counting rows.
        ''' </summary>
        Public Shared Function f_dtt_archivosXcarpeta(ByVal p_str_carpeta As String, Optional ByVal p_str_filtro As String = Nothing) As DataTable
            If Not (IO.Directory.Exists(HttpContext.Current.Server.MapPath(p_str_carpeta))) Then Return Nothing
            Dim dtt_archivoXcarpeta As DataTable = Nothing
            Dim VectorCarpeta() As String = p_str_carpeta.Split("/")
            ' With a filter, the last two path segments name the table and object id registered in
            ' gen_archivo: for "../../archivos/equ_equipo/15" the table is "equ_equipo" and the id
            ' "15". A failed query returns an empty table, so nothing is listed.
            If Not String.IsNullOrEmpty(p_str_filtro) AndAlso VectorCarpeta.Length >= 4 Then
                Try
                    dtt_archivoXcarpeta = capadatos.samm_datos.gen_archivo.f_dttgen_archivos("tabla = '" & VectorCarpeta(VectorCarpeta.Length - 2).Replace("'", "''") & "' and idObjeto = '" & VectorCarpeta(VectorCarpeta.Length - 1).Replace("'", "''") & "' and " & p_str_filtro, "", "id, archivo", f_str_empresaActual)

                Catch ex As Exception
                    Return New DataTable
                End Try
            End If
            Dim dtt As New DataTable
            Dim VectorArchivos() As String = IO.Directory.GetFiles(HttpContext.Current.Server.MapPath(p_str_carpeta))
            Dim fila As DataRow
            Dim arch As String

            dtt.Columns.Add("archivo")
            dtt.Columns.Add("nom_archivo")
            dtt.Columns.Add("link")
            For Each archivo As String In VectorArchivos
                arch = IO.Path.GetFileName(archivo)
                ' Select returns an array whose Length converts to Boolean, so with a filter a
                ' file is listed only when gen_archivo has a row with that exact name; without a
                ' filter every file is listed.
                If dtt_archivoXcarpeta Is Nothing OrElse dtt_archivoXcarpeta.Select("archivo = '" & arch.Replace("'", "''") & "'").Length Then
                    fila = dtt.NewRow
                    fila("archivo") = arch
                    fila("link") = p_str_carpeta & "/" & fila("archivo")
                    If fila("archivo").ToString.Contains(".") Then
                        ' The extension is cut at the last dot only: "plano.v2.pdf" is shown as
                        ' "plano.v2".
                        fila("nom_archivo") = fila("archivo").Substring(0, fila("archivo").LastIndexOf("."))
                    Else
                        fila("nom_archivo") = fila("archivo")
                    End If
                    dtt.Rows.Add(fila)
                End If
            Next
            Return dtt
        End Function

        ''' <summary>
        ''' Lists the files of every detail row of a quotation, found by prefix and document number.
        ''' Each detail id is appended directly to p_str_carpeta, so the folder must end with "/";
        ''' detail rows without a folder are skipped, and each file row records the detail id in
        ''' idObjeto.
        ''' </summary>
        Public Shared Function f_dtt_archivosXcarpetaCotizacion(ByVal p_str_carpeta As String, ByVal p_dtt_cotizacion As capadatos.samm_datos.doc_documento_cotizacion) As DataTable
            Dim m_dt_detalleCot As DataTable = capadatos.samm_datos.doc_documento_cotizacion.f_dttdoc_documento_cotizaciones("doc_documento_cotizacion_prefijo ='" & p_dtt_cotizacion.a_str_prefijo & "' and doc_documento_cotizacion_documento_numero= " & p_dtt_cotizacion.a_int_documento_numero(), "", "", f_str_empresaActual)
            Dim dtt As New DataTable
            dtt.Columns.Add("archivo")
            dtt.Columns.Add("nom_archivo")
            dtt.Columns.Add("link")
            dtt.Columns.Add("idObjeto")

            For Each ft1 As DataRow In m_dt_detalleCot.Rows
                If Not (IO.Directory.Exists(HttpContext.Current.Server.MapPath(p_str_carpeta & ft1("id")))) Then Continue For
                Dim fila As DataRow
                Dim VectorArchivos() As String = IO.Directory.GetFiles(HttpContext.Current.Server.MapPath(p_str_carpeta & ft1("id")))
                For Each archivo As String In VectorArchivos
                    fila = dtt.NewRow
                    fila("archivo") = archivo.Split("\")(archivo.Split("\").Length - 1)
                    fila("link") = p_str_carpeta & ft1("id") & "/" & fila("archivo")
                    fila("idObjeto") = ft1("id")
                    If fila("archivo").ToString.Contains(".") Then
                        fila("nom_archivo") = fila("archivo").Substring(0, fila("archivo").LastIndexOf("."))
                    Else
                        fila("nom_archivo") = fila("archivo")
                    End If
                    dtt.Rows.Add(fila)
                Next
            Next
            Return dtt
        End Function
        Shared Function f_str_urlImgendObj(ByVal p_int_idObj As Integer, ByVal p_str_tabla As String) As String
            Return f_str_urlImgendObj(p_int_idObj, p_str_tabla, True)
        End Function
        Shared Function f_str_urlImgendObj(ByVal p_int_idObj As Integer, ByVal p_str_tabla As String, p_bol_validarParametroGeneral As Boolean) As String
            Dim p_str_mostrarDocumentoSinObjetoEnServicio As String = ""

            If p_bol_validarParametroGeneral Then p_str_mostrarDocumentoSinObjetoEnServicio = f_str_parametroGeneral(enu_config.p_mostrardocumentoSinObjetoEnServicio.ToString, "general", f_str_empresaActual("gen_archivo"))
            ' Without validation the parameter is taken as "1", which always leads to the database
            ' branch and drops the esPrincipal filter.
            If p_bol_validarParametroGeneral = False Then p_str_mostrarDocumentoSinObjetoEnServicio = "1"

            Dim p_str_urlimagen As String = ""
            'VALIDACION SI NO EXISTE CARPETA PARA EL TERCERO
            If p_str_mostrarDocumentoSinObjetoEnServicio = "0" And p_str_tabla <> "ort_reporteTecnico" And p_str_tabla <> "equ_prestamo" And Not p_str_tabla.StartsWith("doc_") And p_str_tabla <> "equ_equipoAtributo" Then
                Dim m_dtt_archivos As DataTable = f_dtt_archivosXcarpeta("../../archivos/" & p_str_tabla & "/" & p_int_idObj & "/principal/")
                If Not m_dtt_archivos Is Nothing AndAlso m_dtt_archivos.Rows.Count > 0 Then
                    p_str_urlimagen = f_str_sitioWeb() & "/archivos/" & p_str_tabla & "/" & p_int_idObj & "/principal/" & m_dtt_archivos.Rows(0)("archivo")
                End If
            Else
                ' The signature column is aliased as "archivo" because s_validarArchivosEnTemporal
                ' builds temp names from the "id" and "archivo" columns.
                Dim dtt As DataTable = capadatos.samm_datos.gen_firma.f_dttgen_firmas("tabla='" & p_str_tabla & "' and idObjeto=" & p_int_idObj, "", "id,firma as 'archivo'", f_str_empresaActual("gen_archivo"))
                If dtt.Rows.Count > 0 Then
                    Dim firma As New capadatos.samm_datos.gen_firma(dtt.Rows(0)("id"), -1)
                    p_str_urlimagen = f_str_sitioWeb() & "/archivos/temp/" & firma.a_int_id.ToString & "_" & firma.a_str_firma
                    s_validarArchivosEnTemporal(dtt)
                Else

                    Dim dtt_archivos As DataTable = capadatos.samm_datos.gen_archivo.f_dttgen_archivos("tabla='" & p_str_tabla & "' and idObjeto=" & p_int_idObj & IIf(p_bol_validarParametroGeneral, " and esPrincipal=1", ""), "", "id,archivo,descripcion", f_str_empresaActual("gen_archivo"))
                    If dtt_archivos.Rows.Count > 0 Then
                        Dim archivo As New capadatos.samm_datos.gen_archivo(dtt_archivos.Rows(0)("id"), -1)
                        p_str_urlimagen = f_str_sitioWeb() & "/archivos/temp/" & archivo.a_int_id.ToString & "_" & archivo.a_str_archivo
                        s_validarArchivosEnTemporal(dtt_archivos)
                    End If
                End If
            End If

            ' f_str_imgenFILE turns the web URL into a local file path, which report rendering can
            ' read from disk.
            If p_str_urlimagen <> "" Then p_str_urlimagen = f_str_imgenFILE(p_str_urlimagen)
            Return p_str_urlimagen
        End Function
        ''' <summary>
        ''' Reads the recent-menu preference: entries separated by "|", each holding five comma
        ''' fields (name, number, module, URL, user id). Only the current user's entries are kept,
        ''' sorted by number from highest to lowest and cut to the limit from f_int_menuRecientes.
        ''' </summary>
        Public Shared Function f_dtt_menusRecientes() As DataTable
            Dim m_str_menus As String = ""
            Dim dtt_final As New DataTable
            'Verificar si existe preferencia menus recientes guardados
            If f_str_leerPreferencia("samm_menuReciente") <> "" Then m_str_menus = f_str_leerPreferencia("samm_menuReciente")
            'Verificar si existe preferencia y separar por |
            If m_str_menus.Contains("|") Then
                'Crear Vistas
                dtt_final.Columns.Add("nombre")
                dtt_final.Columns.Add("url")
                dtt_final.Columns.Add("numero", GetType(Int32))
                dtt_final.Columns.Add("modulo")
                For Each m_str_menu As String In m_str_menus.Split("|")
                    ' The fifth field is compared with the user id, so every entry needs at least
                    ' five fields; a shorter non-empty entry raises an index error.
                    If m_str_menu <> "" AndAlso m_str_menu.Split(",")(4) = f_int_usuarioActual Then 'EL SITIO SOLO MUESTRA LOS MENUS DEL USUARIO ACTUAL
                        Dim fila As DataRow = dtt_final.NewRow
                        fila("nombre") = m_str_menu.Split(",")(0)
                        fila("numero") = Int32.Parse(m_str_menu.Split(",")(1))
                        fila("url") = m_str_menu.Split(",")(3)
                        fila("modulo") = m_str_menu.Split(",")(2)
                        dtt_final.Rows.Add(fila)
                    End If
                Next
                'Ordenar las filas
                Dim vw As New DataView(dtt_final, "", "numero DESC", DataViewRowState.CurrentRows)
                ' Deleting row i of the view shifts the later rows down, so i stays put and rows
                ' are removed until the view holds exactly the limit. With numbers 3, 7 and 5 and
                ' a limit of 2, rows 7 and 5 remain.
                If vw.Count > f_int_menuRecientes() Then
                    Dim i = f_int_menuRecientes()
                    While i < vw.Count
                        If vw(i) IsNot Nothing Then
                            vw.Delete(i)
                        Else
                            i += 1
                        End If
                    End While
                End If


                ' ToTable copies the remaining rows in view order, so the result is already sorted
                ' from highest number to lowest.
                dtt_final = vw.ToTable
            End If
            Return dtt_final
        End Function

        ''' <summary>
        ''' Menu limit from the preference "samm_menuRecientes", or 9 when it is missing or not
        ''' numeric.
        ''' </summary>
        Private Shared Function f_int_menuRecientes() As Integer
            If f_str_leerPreferencia("samm_menuRecientes") <> "" AndAlso IsNumeric(f_str_leerPreferencia("samm_menuRecientes")) Then
                Return f_str_leerPreferencia("samm_menuRecientes")
            Else
                Return 9
            End If
        End Function
        ''' <summary>
        ''' Reads the "otros" setting for server-side view state; any error reading or converting it
        ''' leaves the result at 0.
        ''' </summary>
        Public Shared Function f_int_viewStateEnServidor() As Integer
            Dim m_int_default As Integer = 0
            Try
                m_int_default = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.cfg_viewStateServidor.ToString, "otros", f_str_empresaActual)
            Catch ex As Exception

            End Try
            Return m_int_default
        End Function
        ''' <summary>
        ''' Hides the buttons when the current user's profile does not allow showing them; each call
        ''' reads both the user and the profile records again.
        ''' </summary>
        Shared Function f_bln_ocultarBotones() As Boolean
            Dim usuario As New capadatos.samm_datos.seg_usuario(f_int_usuarioActual, f_int_usuarioActual)
            Dim perfil As New capadatos.samm_datos.seg_perfil(usuario.a_int_id_perfil, f_int_usuarioActual)
            Return Not perfil.a_bol_mostrarBotones
        End Function

        ''' <summary>
        ''' The autocomplete row limit is cached in Session("registrosDrop") and read again from the
        ''' parameter only while the cached value is missing or not numeric.
        ''' </summary>
        Public Shared Function f_int_maximosRegistrosEnBusquedaAvanzada() As Integer
            If (HttpContext.Current.Session("registrosDrop") Is Nothing OrElse Not IsNumeric(HttpContext.Current.Session("registrosDrop"))) Then
                HttpContext.Current.Session("registrosDrop") = samm_logica.Aplicacion.f_str_parametroGeneral(enu_config.cfg_maxRegistrosAutocomplete.ToString, "otros", f_str_empresaActual)
            End If
            Return HttpContext.Current.Session("registrosDrop")
        End Function

        'OBTENER COLUMNAS DE CALENDARIO DE PROGRAMACION
        Shared Function f_str_camposProgramacion() As String
            ' The calendar preference has the form "<fields>_<width>"; the part before the first
            ' "_" is the field list, and "" means no preference.
            If f_str_leerPreferencia("samm_vistaCalendario") <> "" Then
                Return f_str_leerPreferencia("samm_vistaCalendario").Split("_")(0)
            Else
                Return ""
            End If
        End Function

        'OBTENER ANCHO DEL CAMPO DE PROGRAMACION
        Shared Function f_str_anchoProgramacion() As String
            'preferencia;campo_ancho
            If f_str_leerPreferencia("samm_vistaCalendario") <> "" Then
                ' The part after the first "_" is the width, so a stored preference must contain
                ' "_" or Split("_")(1) raises an index error.
                Dim p_str_ancho As String = f_str_leerPreferencia("samm_vistaCalendario").Split("_")(1)
                If p_str_ancho = "" Then
                    'CASO DE PREFERENCIA GUARDADA SIN ANCHO
                    'Verifico que tipo de grilla para mostrar ancho por defecto
                    If HttpContext.Current.Request.Browser.ScreenPixelsWidth <= 1024 Then
                        Return "17"
                    Else
                        Return "20"
                    End If
                Else
                    Return p_str_ancho
                End If
            End If
            'CASO DE PREFERENCIA NO EXISTE
            If HttpContext.Current.Request.Browser.ScreenPixelsWidth <= 1024 Then
                Return "17"
            Else
                Return "20"
            End If
        End Function

        ''' <summary>
        ''' Equipment photo: the first file in the equipment's "principal" folder, else the photo of
        ''' its catalog model from f_str_fotoModelo. The result is a relative path, not a full URL.
        ''' </summary>
        Shared Function f_str_fotoEquipo(ByVal p_obj_equipo As capadatos.samm_datos.equ_equipo) As String
            Dim m_str_carpeta As String = "../../archivos/equ_equipo/" & p_obj_equipo.a_int_id & "/principal/"
            Dim m_str_ruta As String = ""
            Dim m_dtt_archivos As DataTable = f_dtt_archivosXcarpeta(m_str_carpeta)
            If Not m_dtt_archivos Is Nothing Then
                If m_dtt_archivos.Rows.Count > 0 Then
                    m_str_ruta = m_str_carpeta & m_dtt_archivos.Rows(0)("archivo")
                Else
                    m_str_ruta = f_str_fotoModelo(p_obj_equipo.a_int_id_catalogo_equipo)
                End If
            Else
                m_str_ruta = f_str_fotoModelo(p_obj_equipo.a_int_id_catalogo_equipo)
            End If
            Return m_str_ruta
        End Function

        Shared Function f_str_fotoModelo(ByVal p_int_idCatalogoEquipo As Integer) As String
            ' Model photo: the first file of the catalog model's "principal" folder, or the fixed
            ' "noimagen" picture when the folder is missing or empty.
            Dim m_str_carpeta As String = "../../archivos/cat_catalogo_equipo/" & p_int_idCatalogoEquipo & "/principal/"
            Dim m_str_ruta As String = ""
            Dim m_dtt_archivos As DataTable = f_dtt_archivosXcarpeta(m_str_carpeta)

            m_dtt_archivos = f_dtt_archivosXcarpeta(m_str_carpeta)
            If Not m_dtt_archivos Is Nothing Then
                If m_dtt_archivos.Rows.Count > 0 Then
                    m_str_ruta = m_str_carpeta & m_dtt_archivos.Rows(0)("archivo")
                Else
                    m_str_ruta = "../../images/informacion/noimagen.jpg"
                End If
            Else
                m_str_ruta = "../../images/informacion/noimagen.jpg"
            End If
            Return m_str_ruta
        End Function
        Shared Function f_int_tamanoMaximoArchivo() As Integer
            Return 1000000
        End Function
        Public Shared Function f_str_textoDesdeArchivoRecurso(p_str_archivo As String, p_str_key As String) As String
            Return samcore.Aplicacion.f_str_textoRecurso(p_str_archivo, p_str_key)
        End Function
        Public Shared Function f_str_textoArchivo(p_str_archivo As String) As String
            ' The path is resolved against the application root through "~/", whatever page calls
            ' it.
            Return My.Computer.FileSystem.ReadAllText(HttpContext.Current.Server.MapPath("~/" & p_str_archivo))

        End Function
        ''' <summary>
        ''' Logs the user in: it issues the forms cookie and then resets the session values the rest
        ''' of the class reads. The new ticket keeps the version, name, issue time and path of the
        ''' default ticket, expires the configured number of minutes after issue, is marked
        ''' persistent, and carries the session id as user data; with a parameter of 30 both the
        ''' ticket and Session.Timeout last 30 minutes.
        ''' </summary>
        Public Shared Sub s_crearTicket(p_est_datosAutenticacion As est_VariablesAutenticacion, p_str_empresa As String)
            FormsAuthentication.Initialize()

            'Crear cookie
            Dim p_int_sesionVencida As Integer = f_str_parametroGeneral(enu_config.p_sesionVencida.ToString, "seguridad", f_str_empresaActual("gen_config"))

            Dim m_cookie As HttpCookie = FormsAuthentication.GetAuthCookie(p_est_datosAutenticacion.int_id_usuario, False)
            Dim ticket As FormsAuthenticationTicket = FormsAuthentication.Decrypt(m_cookie.Value)
            Dim newTicket As FormsAuthenticationTicket = New FormsAuthenticationTicket(ticket.Version, ticket.Name, ticket.IssueDate, ticket.IssueDate.AddMinutes(p_int_sesionVencida), True, p_est_datosAutenticacion.int_id_sesion, ticket.CookiePath)
            m_cookie.Value = FormsAuthentication.Encrypt(newTicket)
            HttpContext.Current.Response.Cookies.Set(m_cookie)


            'Crear Session
            HttpContext.Current.Session("preferencias") = Nothing
            HttpContext.Current.Session("samm_terceroClienteAutenticado") = FabricaUsuario.f_obtenerUsuario.f_int_terceroClienteAutenticado(p_est_datosAutenticacion.int_id_usuario, p_str_empresa)
            HttpContext.Current.Session("samm_terceroProveedorAutenticado") = FabricaUsuario.f_obtenerUsuario.f_int_terceroProveedorAutenticado(p_est_datosAutenticacion.int_id_usuario, p_str_empresa)
            HttpContext.Current.Session.Timeout = p_int_sesionVencida
            HttpContext.Current.Session("samm_idPerfil") = p_est_datosAutenticacion.int_id_perfil
            HttpContext.Current.Session("samm_eidUsuario") = p_str_empresa 'EMPRESA DEL USUARIO, LA PRIMERA DE LA JERARQUIA. USADO POR MANTENIMIENTO DE FOTOS EN LAS PAGS DE GENERAR OT Y REPORTE TECNICO
            HttpContext.Current.Session("samm_eid") = p_str_empresa
            ' Stores the leaf flag directly, so f_bln_empresaActualEsHoja does not have to query
            ' it again.
            HttpContext.Current.Session("samm_nodoHoja") = f_bol_esEmpresaHoja(p_str_empresa)

            'Cerrar sesiones huerfanas
            s_cerrarSesioneshuerfanas()

        End Sub

        Public Shared Sub s_cerrarSesioneshuerfanas()
            'Cerrar las sesiones de las que no se tiene el sessionID                        
            FabricaUsuario.f_obtenerUsuario.s_cerrarSesionesHuerfanas(f_str_empresaActual("gen_config"), 0)

        End Sub


        ''' <summary>
        ''' Logs in by user code: exactly one match is validated with its stored user name and
        ''' password, a ticket is created, and "" is returned. No match returns "noExisteUsuario"
        ''' and several matches return "variosUsuariosConMismoCodigo", both resource keys.
        ''' </summary>
        Public Function str_autenticarXcodigo(ByVal p_str_codigoUsuario As String, p_str_eid As String) As String
            Dim m_str_mensaje As String = ""
            Dim dtt As DataTable = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("usuario_codigo='" & Seguridad.f_str_AsegurarSQL(p_str_codigoUsuario, False, enu_tipoConsulta.NO_Reemplazar_Comillas_Simples) & "'", "", "usuario,clave", "")
            If dtt.Rows.Count = 1 Then
                s_crearTicket(t_obj_Usuario.f_est_validarUsuario(dtt.Rows(0)("usuario"), dtt.Rows(0)("clave"), p_str_eid, HttpContext.Current.Session.SessionID), p_str_eid)
                Return m_str_mensaje
            ElseIf dtt.Rows.Count = 0 Then
                m_str_mensaje = "noExisteUsuario"
            Else
                m_str_mensaje = "variosUsuariosConMismoCodigo"
            End If
            Return m_str_mensaje
        End Function
        ''' <summary>
        ''' Returns the id of the last user row that matches the code. With no match, the empty
        ''' string is converted to Integer on return, which raises a cast error.
        ''' </summary>
        Public Function str_buscar_idUsuarioAutenticado(ByVal p_str_codigoUsuario As String, p_str_eid As String) As Integer
            Dim m_str_mensaje As String = ""
            Dim dtt As DataTable = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("usuario_codigo='" & Seguridad.f_str_AsegurarSQL(p_str_codigoUsuario, False, enu_tipoConsulta.NO_Reemplazar_Comillas_Simples) & "'", "", "id,usuario,clave", "")
            For Each fila As DataRow In dtt.Rows
                m_str_mensaje = fila("id")
            Next

            Return m_str_mensaje
        End Function
        ''' <summary>
        ''' Stores an upload in the database: it saves the file under p_str_arch (which must end
        ''' with a separator), reads the bytes back from disk and inserts a gen_archivo row holding
        ''' the binary, and returns the insert result.
        ''' </summary>
        Public Shared Function f_str_guardarArchivoBD(ByVal p_hpf_archivo As HttpPostedFile, ByVal p_str_tabla As String, ByVal p_int_idObjeto As Integer _
                                                      , ByVal p_str_descripcion As String, ByVal p_str_arch As String, p_int_usuarioActual As Integer, p_str_eid As String) As String

            Dim m_str_ruta As String = p_str_arch
            ' Backslashes are turned into slashes so GetFileName also strips a full client-side
            ' Windows path.
            Dim m_str_nombreArchivo As String = Path.GetFileName(p_hpf_archivo.FileName.Replace("\", "/"))
            f_str_subirArchivo(m_str_ruta & m_str_nombreArchivo, p_hpf_archivo, "*")
            Dim stream As New FileStream(m_str_ruta & m_str_nombreArchivo, FileMode.Open)
            ' VB arrays are declared by upper bound, so Length - 1 gives exactly Length bytes.
            Dim arrBinary(stream.Length - 1) As Byte
            stream.Read(arrBinary, 0, stream.Length)
            stream.Close()
            ' Ejecuta sentencia SQL para insertar archivo
            Dim dbArchivos As New capadatos.samm_datos.gen_archivo(p_int_usuarioActual)
            dbArchivos.a_int_idObjeto = p_int_idObjeto
            dbArchivos.a_str_archivo = m_str_nombreArchivo
            dbArchivos.a_str_archivoBinario = arrBinary
            dbArchivos.a_str_descripcion = p_str_descripcion
            dbArchivos.a_str_tabla = p_str_tabla
            Return dbArchivos.f_strInsertar(f_str_licencia(True), p_str_eid, Nothing)
        End Function

        'OBTENER DATOS DE LA TABLA DE ARCHIVOS DE ACUERDO A UN OBJETO Y UNA TABLA        
        Shared Function f_dtt_archivosXTabla(ByVal p_str_tabla As String, ByVal p_int_idObjeto As Integer, Optional p_str_filtro As String = "") As DataTable
            ' Lists a record's files with a "link" column. Rows without stored binary point at
            ' "archivos/<tabla>/<id>/<name>"; rows with binary point at
            ' "archivos/temp/<fileid>_<name>", the name that f_str_guardarArchivoEnTemporal
            ' writes. This method does not write those temp files.
            p_str_filtro = IIf(String.IsNullOrEmpty(p_str_filtro), "", " and " & p_str_filtro)
            Dim dtt As DataTable = capadatos.samm_datos.gen_archivo.f_dttgen_archivos("idObjeto=" & p_int_idObjeto & " and tabla='" & p_str_tabla.Replace("'", "''") & "' " & p_str_filtro,
                                                                                      "", "id,archivo_codigo,archivo,descripcion,archivoBinario,(select nombre from seg_usuario where seg_usuario.id=view_gen_archivo.id_usuario_creo) as usuario_creo,fechaCreacion,id_tipoArchivo", f_str_empresaActual("gen_archivo"))
            dtt.Columns.Add(New DataColumn("link", GetType(String)))
            For Each dtr As DataRow In dtt.Rows
                If dtr("archivoBinario").GetType().ToString() = "System.DBNull" Then
                    dtr("link") = f_str_sitioWeb() & "/archivos/" & p_str_tabla & "/" & p_int_idObjeto & "/" & dtr("archivo")
                Else
                    dtr("link") = f_str_sitioWeb() & "/archivos/temp/" & dtr("id") & "_" & dtr("archivo")
                End If
            Next
            Return dtt
        End Function

        ''' <summary>
        ''' Writes every file of the record to the temp folder and links each row to its copy. Any
        ''' write error propagates from f_str_guardarImagenEnTemporal.
        ''' </summary>
        Shared Function f_dtt_imagen(ByVal p_str_tabla As String, ByVal p_int_idObjeto As Integer) As DataTable
            Dim dtt As DataTable = capadatos.samm_datos.gen_archivo.f_dttgen_archivos("idObjeto=" & p_int_idObjeto & " and tabla='" & p_str_tabla.Replace("'", "''") & "'",
                                                                                      "", "id", f_str_empresaActual("gen_archivo"))
            dtt.Columns.Add(New DataColumn("link", GetType(String)))
            Dim p_str_nombreArchivoTemporal As String = ""
            For Each dtr As DataRow In dtt.Rows
                p_str_nombreArchivoTemporal = f_str_guardarImagenEnTemporal(dtr("id"))
                dtr("link") = f_str_sitioWeb() & "/archivos/temp/" & p_str_nombreArchivoTemporal
            Next
            Return dtt
        End Function

        ''' <summary>
        ''' Writes the stored binary to "archivos/temp/&lt;id&gt;_&lt;name&gt;", overwriting any
        ''' earlier copy, and returns that name; errors are rethrown.
        ''' </summary>
        Public Shared Function f_str_guardarImagenEnTemporal(ByVal p_int_idArchivo As Integer) As String
            Dim archivo As New capadatos.samm_datos.gen_archivo(p_int_idArchivo, f_int_usuarioActual)
            Try
                Dim carpeta As String = HttpContext.Current.Server.MapPath("../../archivos/temp/")
                Using stream As New FileStream(carpeta & archivo.a_int_id.ToString & "_" & archivo.a_str_archivo, FileMode.Create)
                    stream.Write(archivo.a_str_archivoBinario, 0, Convert.ToInt32(archivo.a_str_archivoBinario.Length))
                End Using
                Return archivo.a_int_id.ToString & "_" & archivo.a_str_archivo
            Catch ex As Exception
                Throw
            End Try
        End Function

        ''' <summary>
        ''' Same temp copy as f_str_guardarImagenEnTemporal, but a failure returns the exception
        ''' message in place of the file name, so callers cannot tell the two apart from the result
        ''' alone.
        ''' </summary>
        Public Shared Function f_str_guardarArchivoEnTemporal(ByVal p_int_idArchivo As Integer) As String
            Dim archivo As New capadatos.samm_datos.gen_archivo(p_int_idArchivo, f_int_usuarioActual)
            Try
                Dim carpeta As String = HttpContext.Current.Server.MapPath("../../archivos/temp/")
                Using stream As New FileStream(carpeta & archivo.a_int_id.ToString & "_" & archivo.a_str_archivo, FileMode.Create)
                    stream.Write(archivo.a_str_archivoBinario, 0, Convert.ToInt32(archivo.a_str_archivoBinario.Length))
                End Using
                Return archivo.a_int_id.ToString & "_" & archivo.a_str_archivo
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
        ''' <summary>
        ''' Copies a signature to the temp folder. For the code "appsamm" the image is first stamped
        ''' to "&lt;id&gt;Pr_&lt;name&gt;" and then re-encoded to "&lt;id&gt;_&lt;name&gt;"; any
        ''' other signature is written from its stored bytes. The stamped branch returns "", the
        ''' other returns the temp name or an exception message.
        ''' </summary>
        Public Shared Function f_str_guardarFirmaEnTemporal(ByVal p_int_idArchivo As Integer) As String
            Dim m_str_nombreArchivoTemporal As String = ""
            Dim firma As New capadatos.samm_datos.gen_firma(p_int_idArchivo, f_int_usuarioActual)
            If firma.a_str_firma_codigo = "appsamm" Then 'SE EXTRAE LA FIRMA EN MEMORIA Y SE GUARDA EN TEMPORAL
                'Generar Firma
                FabricaFirmas.f_obj_obtenerFirma(f_str_empresaActual, f_int_usuarioActual).f_img_FirmaStamp(firma, HttpContext.Current.Server.MapPath("../../archivos/temp/" & p_int_idArchivo & "Pr_" & firma.a_str_firma))
                Dim p_src = HttpContext.Current.Server.MapPath("../../archivos/temp/" & p_int_idArchivo & "Pr_" & firma.a_str_firma)
                Dim int_calidad As Integer
                ' The calidaArchivos setting sets both encoder quality and scale: 0 or no row
                ' gives 65, values below 15 become 15. With 40, an 800x600 stamp is saved at
                ' 320x240 at quality 40; values above 100 enlarge the image.
                Dim dtt_config As DataTable = capadatos.samm_datos.gen_config.f_dttgen_configes("config = 'calidaArchivos'", "eid", "id, config,valor", f_str_empresaActual)
                If dtt_config.Rows.Count > 0 Then
                    int_calidad = Convert.ToInt64(dtt_config.Rows("0")("valor"))
                    If Not int_calidad = 0 Then
                        If int_calidad < 15 Then int_calidad = 15
                    Else
                        int_calidad = 65
                    End If
                Else
                    int_calidad = 65
                End If

                Dim p_dest = HttpContext.Current.Server.MapPath("../../archivos/temp/" & firma.a_int_id.ToString & "_" & firma.a_str_firma)
                Dim p_calidad = int_calidad  'Calidad del jpg
                Dim p_tamanio = int_calidad
                Dim parameters As New System.Drawing.Imaging.EncoderParameters(1)
                Dim parameter As New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, CLng(p_calidad))
                Dim original As System.Drawing.Image = System.Drawing.Image.FromFile(p_src)
                Dim jpegCodec As System.Drawing.Imaging.ImageCodecInfo = Nothing
                Dim codecs() As System.Drawing.Imaging.ImageCodecInfo = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
                ' Takes the last installed encoder whose extension list contains "PNG"; if none is
                ' found, nothing is saved and only the original is disposed.
                For Each item As System.Drawing.Imaging.ImageCodecInfo In codecs
                    If item.FilenameExtension.Contains("png".ToUpper) Then
                        jpegCodec = item
                    End If
                Next

                If Not jpegCodec Is Nothing Then
                    parameters.Param(0) = parameter
                    Dim bitmap As New System.Drawing.Bitmap(original, CInt(original.Width * (p_tamanio / 100)), CInt(original.Height * (p_tamanio / 100)))
                    bitmap.Save(p_dest, jpegCodec, parameters)
                    bitmap.Dispose()
                End If
                original.Dispose()
            Else
                Try
                    Dim carpeta As String = HttpContext.Current.Server.MapPath("../../archivos/temp/")
                    Dim stream As New FileStream(carpeta & firma.a_int_id.ToString & "_" & firma.a_str_firma, FileMode.Create)
                    stream.Write(firma.a_str_archivobinario, 0, Convert.ToInt32(firma.a_str_archivobinario.Length))
                    stream.Close()
                    m_str_nombreArchivoTemporal = firma.a_int_id.ToString & "_" & firma.a_str_firma
                Catch ex As Exception
                    Return ex.Message
                End Try
            End If

            Return m_str_nombreArchivoTemporal
        End Function
        ''' <summary>
        ''' Makes sure each row's file exists in the temp folder as "&lt;id&gt;_&lt;archivo&gt;",
        ''' writing the missing ones from the database. The DataTable name decides the source:
        ''' "gen_firma" goes through f_str_guardarFirmaEnTemporal, any other name through
        ''' f_str_guardarArchivoEnTemporal. Rows need "id" and "archivo" columns, and a missing temp
        ''' folder throws.
        ''' </summary>
        Public Shared Sub s_validarArchivosEnTemporal(ByRef p_dtt As DataTable)
            Dim p_str_carpetaTEMP As String = "/archivos/temp/"
            Dim dtt_archivoTEMPORAL As DataTable = f_dtt_archivosXcarpeta("../.." & p_str_carpetaTEMP)
            If Not dtt_archivoTEMPORAL Is Nothing Then
                For Each dtr As DataRow In p_dtt.Rows
                    Dim p_bol_existeArchivo As Boolean = False
                    For Each dtrTemporal As DataRow In dtt_archivoTEMPORAL.Rows
                        Dim p_str_arch As String = dtr("archivo").ToString
                        p_str_arch = dtr("id") & "_" & p_str_arch
                        If dtrTemporal("archivo") = p_str_arch Then
                            p_bol_existeArchivo = True
                        End If
                    Next
                    If Not p_bol_existeArchivo Then
                        If p_dtt.TableName = "gen_firma" Then
                            f_str_guardarFirmaEnTemporal(dtr("id"))
                        Else
                            f_str_guardarArchivoEnTemporal(dtr("id"))
                        End If
                    End If
                Next
            Else
                Throw New Exception("no existe la carpeta " & p_str_carpetaTEMP)
            End If
        End Sub

        'OBTENER CLIENTE AUTENTICADO
        Shared Function f_int_clienteAutenticado() As Integer
            ' Third party stored at login by s_crearTicket; 0 when none was stored.
            If HttpContext.Current.Session("samm_terceroClienteAutenticado") IsNot Nothing Then Return HttpContext.Current.Session("samm_terceroClienteAutenticado")
            Return 0
        End Function

        'OBTENER PROVEEDOR AUTENTICADO
        Shared Function f_int_proveedorAutenticado() As Integer
            If HttpContext.Current.Session("samm_terceroProveedorAutenticado") IsNot Nothing Then Return HttpContext.Current.Session("samm_terceroProveedorAutenticado")
            Return 0
        End Function
        Shared Sub s_guardarPreferencia(ByVal p_str_preferencia As String, ByVal p_str_valor As String)
            s_guardarPreferencia(p_str_preferencia, p_str_valor, f_int_usuarioActual)
        End Sub
        ''' <summary>
        ''' Saves one preference into the user's record. The stored text is a run of
        ''' ":preferencia:&lt;name&gt;=valor=&lt;value&gt;" entries. Saving b=5 into
        ''' ":preferencia:a=valor=1:preferencia:b=valor=2" swaps "2" for "5" inside b's entry; a
        ''' name not yet present is appended at the end.
        ''' </summary>
        Shared Sub s_guardarPreferencia(ByVal p_str_preferencia As String, ByVal p_str_valor As String, ByVal p_int_idusuario As Integer)
            'Obtengo el usuario actual
            Dim usuario As New capadatos.samm_datos.seg_usuario(p_int_idusuario, 1)
            Dim m_str_preferencias As String = ""
            If usuario.a_str_preferencias IsNot Nothing Then m_str_preferencias = System.Text.Encoding.Default.GetString(usuario.a_str_preferencias)

            Dim VectorValores() As String = New String() {"=valor="}
            Dim VectorPrefs() As String = New String() {":preferencia:"}
            'Buscar la que sea
            Dim p_bol_existe As Boolean = False
            For Each m_str_pref As String In m_str_preferencias.Split(VectorPrefs, StringSplitOptions.RemoveEmptyEntries)
                ' Matching includes "=valor=", so saving "a" never touches an entry named "ab".
                If m_str_pref.StartsWith(p_str_preferencia & "=valor=") Then
                    If m_str_pref.Split(VectorValores, StringSplitOptions.RemoveEmptyEntries).Length > 1 Then
                        m_str_preferencias = m_str_preferencias.Replace(m_str_pref, m_str_pref.Replace(m_str_pref.Split(VectorValores, StringSplitOptions.RemoveEmptyEntries)(1), p_str_valor))
                    Else
                        ' The entry exists with an empty value, so the new value is simply
                        ' appended after "=valor=".
                        m_str_preferencias = m_str_preferencias.Replace(m_str_pref, m_str_pref & p_str_valor)
                    End If
                    p_bol_existe = True
                    Exit For
                End If
            Next
            If Not p_bol_existe Then m_str_preferencias &= ":preferencia:" & p_str_preferencia & "=valor=" & p_str_valor

            ' Stored with Encoding.Default, the same encoding f_str_leerPreferencia decodes with;
            ' the two must stay identical. Session("preferencias") is not refreshed here.
            usuario.a_str_preferencias = System.Text.Encoding.Default.GetBytes(m_str_preferencias)
            usuario.f_strActualizar(Nothing)
        End Sub
        Shared Function f_str_leerPreferencia(ByVal p_str_preferencia As String) As String
            Return f_str_leerPreferencia(p_str_preferencia, f_int_usuarioActual)
        End Function
        ''' <summary>
        ''' Loads the user's preference text into Session("preferencias") once and then reads only
        ''' that copy. The cache does not record which user it belongs to, so once it is loaded
        ''' every call reads it whatever user id is passed. With an anonymous user (-1) and no
        ''' cache, the result is "".
        ''' </summary>
        Shared Function f_str_leerPreferencia(ByVal p_str_preferencia As String, ByVal p_int_idUsuarioActual As Integer) As String
            If HttpContext.Current.Session("preferencias") Is Nothing And p_int_idUsuarioActual > 0 Then HttpContext.Current.Session("preferencias") = System.Text.Encoding.Default.GetString(If(New capadatos.samm_datos.seg_usuario(p_int_idUsuarioActual, -1).a_str_preferencias, New Byte() {}))
            If HttpContext.Current.Session("preferencias") Is Nothing Then Return "" 'Si no hay datos no dira nada

            Dim VectorPrefs() As String = New String() {":preferencia:"}
            Dim VectorValores() As String = New String() {"=valor="}
            For Each m_str_pref As String In HttpContext.Current.Session("preferencias").Split(VectorPrefs, StringSplitOptions.RemoveEmptyEntries)
                If m_str_pref.StartsWith(p_str_preferencia & "=valor=") Then
                    ' A name stored with an empty value returns "", the same as a name that is
                    ' absent.
                    If m_str_pref.Split(VectorValores, StringSplitOptions.RemoveEmptyEntries).Length > 1 Then Return m_str_pref.Split(VectorValores, StringSplitOptions.RemoveEmptyEntries)(1)
                    Return ""
                End If
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Overwrites the stored session text with the enum name Fallido, so f_bln_sesionVencida no
        ''' longer finds the row under the real session text and reports the session as expired.
        ''' </summary>
        Shared Sub s_cerrarSesionBD(ByVal p_int_idSesion As Integer)
            Dim ses As New capadatos.samm_datos.seg_sesion(p_int_idSesion, f_int_usuarioActual)
            ses.a_str_sesion = enu_sesionOK.Fallido.ToString
            ses.f_strActualizar(Nothing)
        End Sub

        'BUSCAR SI LOS PARAMETROS DE BUSQUEDA HACEN CRUCES
        Public Shared Function f_str_MensajeCruceProgramacion(p_int_idProg As Integer) As String
            Dim m_str_mensaje As String = ""
            Dim m_int_idProg As Integer = p_int_idProg
            Dim m_obj_Prog As New capadatos.samm_datos.ort_programacion(m_int_idProg, 0)
            Dim m_obj_Tec As New capadatos.samm_datos.seg_usuario(m_obj_Prog.a_int_id_usuario, 0)
            Dim m_obj_Ot As New capadatos.samm_datos.ort_reporteTecnico(m_obj_Prog.a_int_id_reporteTecnico, 0)
            Dim m_obj_Doc As New capadatos.samm_datos.doc_documento(m_obj_Prog.a_int_id_documento_ot, 0)

            m_str_mensaje &= web.f_str_textoDesdeArchivoRecurso("res_mensajes", "cruzaHorarioTecnico") & "<br/>"
            m_str_mensaje &= web.f_str_textoDesdeArchivoRecurso("res_metadata", "seg_usuario_nombre") & ": " & m_obj_Tec.a_str_nombre & "<br/>"



            ' The end of the range is the start plus the duration in hours: a start at 08:00 with
            ' duration 1.5 shows 09:30.
            m_str_mensaje &= web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_programacion_desde_fh") & ": " & m_obj_Prog.a_dat_desde_fh & " - " & m_obj_Prog.a_dat_desde_fh.AddHours(m_obj_Prog.a_dbl_duracion) & "<br/>"
            m_str_mensaje &= web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_numero") & ": " & m_obj_Ot.a_str_reporteTecnico_codigo & "<br/>"
            m_str_mensaje &= web.f_str_textoDesdeArchivoRecurso("res_metadata", "ort_reportetecnico_trabajos") & ": " & m_obj_Ot.a_str_trabajos & "<br/>"

            If m_obj_Prog.a_int_id_documento_ot > 0 Then
                m_str_mensaje &= web.f_str_textoDesdeArchivoRecurso("res_metadata", "doc_documento_documento") & ": " & m_obj_Doc.a_str_prefijo & " - " & m_obj_Doc.a_int_documento_numero & "<br/>"
            End If


            Return m_str_mensaje
        End Function
        Shared Function f_str_crearReportePDF(ByVal p_obj_reporte As Object) As String
            Return ""
        End Function
        ''' <summary>
        ''' Renders the report, through late binding on Object, to Excel bytes and writes them to
        ''' plantillas/descargas, optionally inside a subfolder, as "&lt;DisplayName&gt;.xls".
        ''' Writing happens only when p_str_guardar is Nothing; exceptions are rethrown.
        ''' </summary>
        Shared Sub s_exportarReportesExcelaServidor(ByVal p_obj_reporte As Object, Optional ByVal p_str_guardar As String = Nothing, Optional ByVal t_str_carpeta_nombre As String = Nothing)
            Try
                Dim deviceInfo As String = String.Empty
                Dim mimeType As String = "xls"
                Dim bytes As Byte() = Nothing
                Dim encoding As String = String.Empty
                Dim extension As String = String.Empty
                Dim warnings As Object = Nothing
                Dim streamIds() As String = Nothing
                bytes = p_obj_reporte.Render("EXCEL", deviceInfo, mimeType, encoding, extension, streamIds, warnings)

                If p_str_guardar Is Nothing Then
                    ' The folder gets a leading "/" only when given, so the path is
                    ' "descargas/<carpeta>/<name>.xls" or "descargas/<name>.xls".
                    If t_str_carpeta_nombre <> Nothing Then
                        t_str_carpeta_nombre = "/" & t_str_carpeta_nombre
                    End If
                    Directory.CreateDirectory(HttpContext.Current.Server.MapPath("../../plantillas/descargas" & t_str_carpeta_nombre))
                    File.WriteAllBytes(HttpContext.Current.Server.MapPath("../../plantillas/descargas" & t_str_carpeta_nombre & "/" & p_obj_reporte.DisplayName & ".xls"), bytes)
                End If
            Catch ex As Exception
                Throw
            End Try
        End Sub
        ''' <summary>
        ''' Renders the report to Excel and sends it as the response body. The disposition header
        ''' carries only a filename, without "attachment". Response.End ends the request.
        ''' </summary>
        Shared Sub s_exportarReporteExcel(ByVal p_obj_reporte As Object, Optional ByVal p_str_guardar As String = Nothing)
            'EXPORTAR A EXCEL
            Dim deviceInfo As String = String.Empty
            Dim mimeType As String = "xls"
            Dim bytes As Byte() = Nothing
            Dim encoding As String = String.Empty
            Dim extension As String = String.Empty
            Dim warnings As Object = Nothing
            Dim streamIds() As String = Nothing
            bytes = p_obj_reporte.Render("EXCEL", deviceInfo, mimeType, encoding, extension, streamIds, warnings)

            HttpContext.Current.Response.Clear()
            HttpContext.Current.Response.ContentType = "application/vnd.ms-excel"
            HttpContext.Current.Response.AddHeader("Content-disposition", "filename=" & p_obj_reporte.DisplayName & ".xls")
            HttpContext.Current.Response.BinaryWrite(bytes)
            HttpContext.Current.Response.End()
        End Sub
        ''' <summary>
        ''' Renders the report to PDF with simple page headers and sends it as a download. Flush
        ''' sends the headers before the bytes; the technician-signature temp copy is then deleted,
        ''' and, when p_str_guardar is set, a copy is also written to plantillas/descargas before
        ''' Response.End.
        ''' </summary>
        Shared Sub s_exportarReportePDF(ByVal p_obj_reporte As Object, Optional ByVal p_str_guardar As String = Nothing)
            'EXPORTAR A PDF            
            Dim deviceInfo As String = String.Empty
            Dim mimeType As String = "PDF"
            Dim bytes As Byte() = Nothing
            Dim encoding As String = String.Empty
            Dim extension As String = String.Empty
            Dim warnings As Object = Nothing
            Dim streamIds() As String = Nothing

            deviceInfo =
"<DeviceInfo><SimplePageHeaders>True</SimplePageHeaders><OutputFormat>PDF</OutputFormat></DeviceInfo>"

            bytes = p_obj_reporte.Render("PDF", deviceInfo, mimeType, encoding, extension, streamIds, warnings)

            HttpContext.Current.Response.Clear()
            HttpContext.Current.Response.ClearHeaders()
            HttpContext.Current.Response.ClearContent()
            HttpContext.Current.Response.Buffer = True
            HttpContext.Current.Response.ContentType = "application/pdf"
            HttpContext.Current.Response.AddHeader("Content-disposition", "attachment;filename=" & p_obj_reporte.DisplayName & ".pdf")
            HttpContext.Current.Response.Flush()
            HttpContext.Current.Response.BinaryWrite(bytes)
            s_elimininarFirma()
            If p_str_guardar IsNot Nothing Then
                File.WriteAllBytes(HttpContext.Current.Server.MapPath("../../plantillas/descargas/" & p_obj_reporte.DisplayName & ".pdf"), bytes)
            End If
            HttpContext.Current.Response.End()
        End Sub
        ''' <summary>
        ''' Deletes the file if present and returns "" or the full exception text, including its
        ''' stack trace.
        ''' </summary>
        Public Shared Function f_str_eliminarArchivoTemporal(ByVal p_str_ruta As String) As String
            Dim p_str_excepcion As String = ""
            If System.IO.File.Exists(p_str_ruta) = True Then
                Try
                    System.IO.File.Delete(p_str_ruta)
                Catch ex As Exception
                    p_str_excepcion = ex.ToString
                End Try

            End If

            Return p_str_excepcion
        End Function
        ''' <summary>
        ''' Asks the API to build a PDF for the document: the JSON body names the report code and
        ''' one field "id" with the document id, sent with a Basic header built from a fixed account
        ''' name and the session id. The returned base64 is written to the temp folder under the
        ''' returned name with "_&lt;sessionid&gt;" before ".pdf", so "ot.pdf" becomes
        ''' "ot_&lt;ssid&gt;.pdf" and sessions do not overwrite each other's files. The full path is
        ''' returned.
        ''' </summary>
        Shared Function f_str_pathReporte(ByVal p_obj_documento As capadatos.samm_datos.doc_documento, ByVal p_int_idReporte As Integer) As String
            'Inicializacion de parámetros
            Dim m_obj_webselvices As New samm_logica.samm_notificacion.WebServices()
            Dim data As JObject = New JObject
            Dim camposarray As JArray = New JArray()
            Dim campos As JObject = New JObject
            Dim m_str_ssid As String = HttpContext.Current.Session.SessionID
            'Campos
            campos.Add("campo", "id")
            campos.Add("valor", p_obj_documento.a_int_id.ToString)
            camposarray.Add(campos)
            'Datos Obligatorios, los nombres de los campos no se pueden modificar
            data.Add("reporte_codigo", New capadatos.samm_datos.rep_reporte(p_int_idReporte, -1).a_str_reporte_codigo)
            data.Add("campoReporte", camposarray)
            Dim resp As String = m_obj_webselvices.f_str_consumirSAMMAPI("POST", "api/util/reportepdf", data.ToString, True, "Basic " & System.Convert.ToBase64String(System.Text.Encoding.Default.GetBytes("token@cambioestado:" & m_str_ssid)))
            data = JObject.Parse(resp)
            Dim p_str_path As String = ""
            If (Not data.SelectToken("nombre") Is Nothing AndAlso Not String.IsNullOrEmpty(data.SelectToken("nombre").ToString)) Then
                p_str_path = HttpContext.Current.Server.MapPath("../../archivos/temp/" & data.SelectToken("nombre").ToString.Replace(".pdf", "_" & m_str_ssid & ".pdf"))
                Try
                    File.WriteAllBytes(p_str_path, System.Convert.FromBase64String(data.SelectToken("base64")))
                Catch ex As Exception
                    Throw New Exception("No se logra guardar archivo en carpeta temp: " & ex.Message)
                End Try
            Else
                ' No name in the response means no PDF; the API's "descripcion" text is carried in
                ' the exception message.
                Throw New Exception("No se genera PDF: " & data.SelectToken("descripcion").ToString)
            End If
            Return p_str_path
        End Function
        ''' <summary>
        ''' Export file name from the stored procedure _nombreArchivoExportar: the nombrePDF of its
        ''' last row, or p_str_nombre when it returns nothing. A document id of 0 or less skips the
        ''' query and returns "", not p_str_nombre.
        ''' </summary>
        Public Shared Function f_str_nombreReporte(ByVal p_int_documento As Integer, p_str_nombre As String) As String
            Dim p_str_nombreReporte As String = ""
            If p_int_documento > 0 Then
                Dim dtt As DataTable = capadatos.samm_datos.tablas.f_dtt_ejecutarcomando("exec _nombreArchivoExportar " & p_int_documento & "")
                If Not IsNothing(dtt) Then
                    If dtt.Rows.Count > 0 Then
                        p_str_nombreReporte = dtt.Rows(dtt.Rows.Count - 1).Item("nombrePDF")
                    Else
                        p_str_nombreReporte = p_str_nombre
                    End If
                Else
                    p_str_nombreReporte = p_str_nombre
                End If
            End If
            Return p_str_nombreReporte
        End Function
        ''' <summary>
        ''' Builds a one-item filter list holding the id as a text-box field named "id".
        ''' </summary>
        Private Shared Function f_objV_parametros(ByVal p_int_id As Integer) As ArrayList
            Dim m_objV_parametros As New ArrayList
            Dim m_obj_filtro_id As New capadatos.samm_datos.rep_campoReporte(0)

            m_obj_filtro_id.a_str_campoReporte = "id"
            m_obj_filtro_id.a_int_id_tipoCampoReporte = enu_metaDatoCampo.control_TextBox
            m_obj_filtro_id.setA_str_valor(p_int_id)
            m_objV_parametros.Add(m_obj_filtro_id)
            Return m_objV_parametros
        End Function
        ''' <summary>
        ''' On the first call after s_asignarDatasources, each table named
        ''' "&lt;main&gt;|&lt;sub&gt;" is renamed to "&lt;sub&gt;" and replaced in the list by its
        ''' sub data source; "det|equipos" becomes "equipos". The Shared flag keeps later calls from
        ''' converting again.
        ''' </summary>
        Private Shared Sub SubReportProcess(ByVal sender As Object, ByVal e As Object)
            Dim dtt_datos As DataTable = Nothing
            If Not m_bol_ejecutoSubReporte Then
                For i As Integer = 0 To m_dttV_datos.Count - 1
                    dtt_datos = m_dttV_datos.Item(i)
                    If dtt_datos.TableName.Split("|").Length > 1 Then
                        If Not dtt_datos.TableName.Split("|")(1) = "" Then
                            dtt_datos.TableName = dtt_datos.TableName.Split("|")(1)
                            m_dttV_datos.Item(i) = reportes.samm_logica.RFI.f_dtt_obtenerSubDataSource(dtt_datos)
                        End If
                    End If
                Next
                m_bol_ejecutoSubReporte = True
            End If
            For i As Integer = 0 To m_dttV_datos.Count - 1

            Next
        End Sub
        ''' <summary>
        ''' Prepares the report's data tables and stores them in the Shared list used by
        ''' SubReportProcess. A table named "&lt;x&gt;|imagen.&lt;tabla&gt;" gets an imgenURL column
        ''' built for &lt;tabla&gt;: "det|imagen.equ_equipo" uses "equ_equipo".
        ''' </summary>
        Public Shared Sub s_asignarDatasources(ByVal p_obj_reporte As reportes.samm_web.InfoReporteLocal, ByVal p_obj_reportViewer As Object, Optional ByVal p_str_eid As String = Nothing)
            'OBTENER DATOS QUE SE CARGARAN EN EL REPORTE
            Dim dttV_dataSources() As DataTable = p_obj_reporte.f_dttV_dataSources()
            'SE LE PASA DATOS AL REPORTE
            m_dttV_datos = New ArrayList
            For Each dtt As DataTable In dttV_dataSources
                If dtt.TableName.Split("|").Length > 1 Then
                    If dtt.TableName.Split("|")(1).StartsWith("imagen") Then
                        s_enlazarURLImagenes(dtt, dtt.TableName.Split("|")(1).Split(".")(1))
                    End If
                End If
                ' Resolved on the first table and reused for the rest, since p_str_eid is no
                ' longer Nothing afterwards.
                If p_str_eid Is Nothing Then p_str_eid = f_str_empresaActual("gen_config")
                ' When the parameter is not "0", a table with a "firma" column takes the user id
                ' from its first row and copies that user's "firma.jpg" from gen_archivo to
                ' archivos/seg_usuario/<id>/, where the report can load it.
                If Not f_str_parametroGeneral(enu_config.p_mostrardocumentoSinObjetoEnServicio.ToString, "general", p_str_eid) = "0" Then 'PARAMETRO MUESTRA DOCUMENTOS SIN OBJETOS, SE OCULTAN LAS FIRMAS
                    If dtt.Columns.Contains("firma") AndAlso dtt.Rows.Count > 0 Then
                        Dim p_int_idTecnico As String = dtt.Rows(0)("firma")
                        If p_str_eid Is Nothing Then p_str_eid = f_str_empresaActual("gen_archivo")
                        Dim p_dtt_archivo As DataTable = capadatos.samm_datos.gen_archivo.f_dttgen_archivos("active=1 and tabla='seg_usuario' and archivo='firma.jpg' and idObjeto=" & p_int_idTecnico, "", "id, idObjeto", p_str_eid)
                        If p_dtt_archivo.Rows.Count > 0 Then
                            f_str_guardarArchivoEnCarpeta(p_dtt_archivo.Rows(0)("id"), p_dtt_archivo.Rows(0)("idObjeto"))
                        End If
                    End If
                End If
                m_dttV_datos.Add(dtt)
            Next
            ' Resetting the flag lets SubReportProcess convert this new set of tables once.
            m_bol_ejecutoSubReporte = False

        End Sub
        ''' <summary>
        ''' Adds imgenURL to every table passed in, but fills it only when an id_ObjImagen column
        ''' exists; an object with no image gets "0" in place of an empty string.
        ''' </summary>
        Private Shared Sub s_enlazarURLImagenes(ByRef t_dtt As DataTable, ByVal p_str_tabla As String)
            t_dtt.Columns.Add("imgenURL", GetType(String))
            For Each dtr As DataRow In t_dtt.Rows
                If t_dtt.Columns.Contains("id_ObjImagen") Then
                    dtr("imgenURL") = f_str_urlImgendObj(dtr("id_ObjImagen"), p_str_tabla, True)
                    If dtr("imgenURL") = "" Then
                        'LA RUTA DE LA IMAGEN NO ENCONTRO ARCHIVOS
                        dtr("imgenURL") = "0"
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Stores in Session the values the report page reads: quotation currency, title, code,
        ''' Y-axis title, default options, user name and filter text. With a conversion other than
        ''' "1", the axis shows the unit followed by the conversion label in parentheses, as in
        ''' "horas (&lt;label&gt;)".
        ''' </summary>
        Public Shared Sub s_establecerVariablesSesion(ByVal p_obj_reporte As reportes.samm_web.InfoReporteLocal, ByVal p_obj_documento As capadatos.samm_datos.doc_documento)
            If Not p_obj_documento Is Nothing Then
                If p_obj_documento.a_int_id_tipodocumento = enu_docTipo.cotizacion Then
                    'ESTABLECER MONEDA PARA FORMATO DE VALORES EN EL REPORTE
                    Dim p_dtt_cotizacion As New capadatos.samm_datos.doc_documento_cotizacion(p_obj_documento.a_int_id, -1)
                    Dim p_dtt_moneda As New capadatos.samm_datos.gen_moneda(p_dtt_cotizacion.a_int_id_moneda, -1)
                    HttpContext.Current.Session("samm_monedaCotizacion") = p_dtt_moneda.a_str_abreviatura
                End If
            End If
            HttpContext.Current.Session("samm_tituloReporte") = p_obj_reporte.a_str_tituloReporte
            HttpContext.Current.Session("samm_codigoReporte") = p_obj_reporte.a_str_nombreReporte
            If p_obj_reporte.a_str_unidadConversion = "1" Then
                HttpContext.Current.Session("samm_tituloEjeY") = reportes.samm_logica.RFI.f_str_unidadIndicador(p_obj_reporte.a_int_idReporte, f_str_empresaActual("rep_indicador"))
            Else
                HttpContext.Current.Session("samm_tituloEjeY") = reportes.samm_logica.RFI.f_str_unidadIndicador(p_obj_reporte.a_int_idReporte, f_str_empresaActual("rep_indicador")) & " (" & f_str_textoDesdeArchivoRecurso("res_etiquetas_rep", p_obj_reporte.a_str_unidadConversion) & ")"
            End If
            ' Default options are set only when nothing is stored for this report id, so a user's
            ' choice survives reloading the report.
            If HttpContext.Current.Session("samm_opcionReporte_" & p_obj_reporte.a_int_idReporte) Is Nothing OrElse HttpContext.Current.Session("samm_opcionReporte_" & p_obj_reporte.a_int_idReporte) = "" Then HttpContext.Current.Session("samm_opcionReporte_" & p_obj_reporte.a_int_idReporte) = p_obj_reporte.a_str_opcionesDefecto

            ' Requires the current user to exist in seg_usuario, since Rows(0) is read directly.
            If f_int_usuarioActual() > 0 Then HttpContext.Current.Session("samm_usuarioActual") = capadatos.samm_datos.seg_usuario.f_dttseg_usuarios("id=" & f_int_usuarioActual, "", "nombre", "").Rows(0)("nombre")
            s_establecerFiltro(p_obj_reporte)
        End Sub
        ''' <summary>
        ''' Writes a readable summary of the report filters to Session("samm_filtroReporte") as " -
        ''' caption = value" pieces. Drop-down fields bound to a table show the looked-up text of
        ''' the selected id; those lookups need a matching row.
        ''' </summary>
        Private Shared Sub s_establecerFiltro(ByVal p_obj_reporte As reportes.samm_web.InfoReporteLocal)
            Dim m_str_filtro As String = ""
            Dim p_rsm_recursos As ResourceManager

            Dim m_str_texto_filtro As String = ""
            For Each m_obj_campo As capadatos.samm_datos.rep_campoReporte In p_obj_reporte.a_objV_filtros
                If Not m_obj_campo.a_str_tabla = "" And m_obj_campo.a_int_id_tipoCampoReporte = enu_metaDatoCampo.control_DropDownList Then
                    m_str_filtro &= " - " & f_str_textoRecurso(m_obj_campo.a_str_campoReporte.ToLower, m_obj_campo.a_str_tabla, False) & " = "
                    Dim dtt As DataTable = f_dtt_datosXtabla(m_obj_campo.a_str_tabla, "id=" & m_obj_campo.getA_str_valor, "[" & m_obj_campo.a_str_campoReporte & "]", f_str_empresaActual(m_obj_campo.a_str_tabla))
                    m_str_filtro &= dtt.Rows(0)(m_obj_campo.a_str_campoReporte)
                Else
                    Dim p_bol_mayorQue = False
                    If m_obj_campo.a_int_id_tipoCampoReporte = enu_metaDatoCampo.control_Fecha Then
                        ' A date field whose name ends in "_b" is an upper bound: its caption uses
                        ' the name without "_b", and it is shown with "<=" and the day before the
                        ' stored value. Other date fields are lower bounds shown with ">=".
                        If m_obj_campo.a_str_campoReporte.EndsWith("_b") Then
                            p_bol_mayorQue = False
                            m_str_texto_filtro = f_str_textoRecurso(m_obj_campo.a_str_campoReporte.Substring(0, m_obj_campo.a_str_campoReporte.Length - 2), m_obj_campo.a_str_tabla)
                        Else
                            p_bol_mayorQue = True
                            m_str_texto_filtro = f_str_textoRecurso(m_obj_campo.a_str_campoReporte, m_obj_campo.a_str_tabla)
                        End If
                    Else
                        m_str_texto_filtro = f_str_textoRecurso(m_obj_campo.a_str_campoReporte, m_obj_campo.a_str_tabla)
                    End If
                    If Not m_str_texto_filtro = "" Then
                        If m_obj_campo.a_int_id_tipoCampoReporte = enu_metaDatoCampo.control_Fecha Then
                            If p_bol_mayorQue Then
                                m_str_filtro &= " - " & m_str_texto_filtro & " >= " & m_obj_campo.getA_str_valor
                            Else
                                Dim m_dat_dia As Date = m_obj_campo.getA_str_valor
                                m_str_filtro &= " - " & m_str_texto_filtro & " <= " & m_dat_dia.AddDays(-1)
                            End If
                        ElseIf m_obj_campo.a_int_id_tipoCampoReporte = enu_metaDatoCampo.control_Logico Then
                            p_rsm_recursos = New ResourceManager("Resources.res_etiquetas", System.Reflection.Assembly.Load("App_GlobalResources"))
                            ' Logical fields show the "si" or "no" resource text; only a value of
                            ' 1 counts as yes.
                            Dim m_str_valor As String = IIf(m_obj_campo.getA_str_valor = 1, p_rsm_recursos.GetString("si"), p_rsm_recursos.GetString("no"))
                            m_str_filtro &= " - " & m_str_texto_filtro & " = " & m_str_valor
                        Else
                            m_str_filtro &= " - " & m_str_texto_filtro & " = " & m_obj_campo.getA_str_valor
                        End If
                    End If
                End If
            Next
            If Not m_str_filtro = "" Then
                ' Substring(3) removes the leading " - ": " - A = 1 - B = 2" becomes "A = 1 - B =
                ' 2".
                HttpContext.Current.Session("samm_filtroReporte") = m_str_filtro.Substring(3)
            Else
                HttpContext.Current.Session("samm_filtroReporte") = ""
            End If
        End Sub

        Shared Function f_str_codificarHTML(ByVal p_str_texto As String) As String
            ' "%" is encoded first so the "%" signs added by the later replacements are not
            ' encoded a second time: "a b&c" becomes "a%20b%26c". Only the eight characters listed
            ' are changed.
            p_str_texto = p_str_texto.Replace("%", "%25")
            p_str_texto = p_str_texto.Replace("&", "%26")
            p_str_texto = p_str_texto.Replace("#", "%23")
            p_str_texto = p_str_texto.Replace(":", "%3A")
            p_str_texto = p_str_texto.Replace(";", "%3B")
            p_str_texto = p_str_texto.Replace(">", "%3E")
            p_str_texto = p_str_texto.Replace("<", "%3C")
            p_str_texto = p_str_texto.Replace(" ", "%20")
            Return p_str_texto
        End Function

        ''' <summary>Anota en la sesión un texto de consulta (filtro, orden, columnas) que el programa pone en un enlace o en la
        ''' página para que vuelva en la petición (qry, f, data-filtro...), y lo devuelve tal cual.</summary>
        Shared Function f_str_registrarFiltro(ByVal p_str_filtro As String) As String
            ' The set lives for the whole session and grows with each distinct text; adding a text
            ' already present changes nothing.
            Dim l_hst_filtros As HashSet(Of String) = HttpContext.Current.Session("samm_filtrosEmitidos")
            If l_hst_filtros Is Nothing Then
                l_hst_filtros = New HashSet(Of String)
                HttpContext.Current.Session("samm_filtrosEmitidos") = l_hst_filtros
            End If
            l_hst_filtros.Add(p_str_filtro)
            Return p_str_filtro
        End Function

        ''' <summary>El texto de consulta que llega en la petición, si el programa lo emitió en esta sesión (f_str_registrarFiltro);
        ''' si no, "": un texto escrito por otro no llega a la consulta.</summary>
        Shared Function f_str_filtroRegistrado(ByVal p_str_filtro As String) As String
            ' Without session state (a handler that has none) or with a null text the result is
            ' "". Texts must match exactly, so "id=5" and "id= 5" are different entries.
            Dim l_hst_filtros As HashSet(Of String) = If(HttpContext.Current.Session Is Nothing, Nothing, HttpContext.Current.Session("samm_filtrosEmitidos"))
            Return If(l_hst_filtros IsNot Nothing AndAlso p_str_filtro IsNot Nothing AndAlso l_hst_filtros.Contains(p_str_filtro), p_str_filtro, "")
        End Function


        ''' <summary>
        ''' Percent-encodes the same characters as f_str_codificarHTML, then splits at the first
        ''' ".aspx" (ignoring case) and also encodes "/" in the part after it. "pag.aspx?r=a/b c"
        ''' becomes "pag.aspx?r=a%2Fb%20c".
        ''' </summary>
        Shared Function f_str_limpiarUrl(ByVal p_str_link As String) As String
            Dim m_str_url As String = p_str_link
            m_str_url = m_str_url.Replace("%", "%25")
            m_str_url = m_str_url.Replace("&", "%26")
            m_str_url = m_str_url.Replace("#", "%23")
            m_str_url = m_str_url.Replace(":", "%3A")
            m_str_url = m_str_url.Replace(";", "%3B")
            m_str_url = m_str_url.Replace(">", "%3E")
            m_str_url = m_str_url.Replace("<", "%3C")
            m_str_url = m_str_url.Replace(" ", "%20")
            Dim m_str_link_nuevo As String = Split(m_str_url, ".aspx", , CompareMethod.Text)(0)

            'Conservar los parámetros del QueryString
            If Split(m_str_url, ".aspx").Length > 1 Then
                Dim m_str_parametros As String = Split(m_str_url, ".aspx", , CompareMethod.Text)(1)
                m_str_parametros = m_str_parametros.Replace("/", "%2F")
                Return m_str_link_nuevo & ".aspx" & m_str_parametros
            Else
                Return m_str_link_nuevo & ".aspx"
            End If
        End Function

        ''' <summary>
        ''' Same as the other overload, but with p_bol_remmplazarAmpersand False the "&amp;"
        ''' separators are kept, so a query with several parameters still splits into them.
        ''' </summary>
        Shared Function f_str_limpiarUrl(ByVal p_str_link As String, ByVal p_bol_remmplazarAmpersand As Boolean) As String
            Dim m_str_url As String = p_str_link
            m_str_url = m_str_url.Replace("%", "%25")
            If p_bol_remmplazarAmpersand Then m_str_url = m_str_url.Replace("&", "%26")
            m_str_url = m_str_url.Replace("#", "%23")
            m_str_url = m_str_url.Replace(":", "%3A")
            m_str_url = m_str_url.Replace(";", "%3B")
            m_str_url = m_str_url.Replace(">", "%3E")
            m_str_url = m_str_url.Replace("<", "%3C")
            m_str_url = m_str_url.Replace(" ", "%20")
            Dim m_str_link_nuevo As String = Split(m_str_url, ".aspx", , CompareMethod.Text)(0)

            'Conservar los parámetros del QueryString
            If Split(m_str_url, ".aspx").Length > 1 Then
                Dim m_str_parametros As String = Split(m_str_url, ".aspx", , CompareMethod.Text)(1)
                m_str_parametros = m_str_parametros.Replace("/", "%2F")
                Return m_str_link_nuevo & ".aspx" & m_str_parametros
            Else
                Return m_str_link_nuevo & ".aspx"
            End If
        End Function
        ''' <summary>
        ''' Only for a request with exportPDF=1 and t=ort_reporteTecnico: deletes the temp copy
        ''' "&lt;id&gt;_&lt;archivo&gt;" of the technician signature of the work order named by the
        ''' "id" query value. A non-numeric id becomes 0.
        ''' </summary>
        Shared Sub s_elimininarFirma()
            Dim m_dtt As DataTable = Nothing
            If HttpContext.Current.Request.QueryString("exportPDF") = 1 And HttpContext.Current.Request.QueryString("t") = "ort_reporteTecnico" Then
                m_dtt = capadatos.samm_datos.gen_archivo.f_dttgen_archivos("tabla='ort_reporteTecnico' and idObjeto=" & CLng(Val(HttpContext.Current.Request.QueryString("id"))) & " and archivo_codigo='" & enu_firma.firma_tecnico.ToString & "'", "", "id,archivo,descripcion", f_str_empresaActual("gen_archivo"))
                If m_dtt.Rows.Count > 0 Then
                    File.Delete(HttpContext.Current.Server.MapPath("../../archivos/temp/" & m_dtt.Rows(0)("id") & "_" & m_dtt.Rows(0)("archivo")))
                End If
            End If


        End Sub
        Shared Function f_str_imgenFILE(ByVal p_str_url As String) As String

            Return "file:///" & HttpContext.Current.Server.MapPath("../../archivos/") & p_str_url.Replace(samm_web.web.f_str_sitioWeb() & "/", "").Replace("/", "\").Replace("archivos\", "")
        End Function

        Shared Function f_str_pathReporte(ByVal p_int_id As Integer, ByVal p_int_idReporte As Integer, Optional ByVal p_str_eid As String = Nothing) As String
            Return ""
        End Function
        Shared Function f_str_pathReporte(ByVal p_int_idReporte As Integer, ByVal p_objV_filtros As ArrayList, Optional ByVal p_str_eid As String = Nothing) As String
            Return ""
        End Function

        ''' <summary>
        ''' Writes a stored file to archivos/seg_usuario/&lt;p_int_idUsuario&gt;/&lt;name&gt;,
        ''' creating the folder first, and returns "" or the error message. Loading the gen_archivo
        ''' record happens outside the Try, so its errors propagate.
        ''' </summary>
        Public Shared Function f_str_guardarArchivoEnCarpeta(ByVal p_int_idArchivo As Integer, ByVal p_int_idUsuario As Integer) As String
            Dim archivo As New capadatos.samm_datos.gen_archivo(p_int_idArchivo, f_int_usuarioActual)

            If Not Directory.Exists(HttpContext.Current.Server.MapPath("../../archivos/seg_usuario") & "/" & p_int_idUsuario) Then
                Directory.CreateDirectory(HttpContext.Current.Server.MapPath("../../archivos/seg_usuario/" & p_int_idUsuario))
            End If
            Try
                Dim carpeta As String = HttpContext.Current.Server.MapPath("../../archivos/seg_usuario/" & p_int_idUsuario & "/")
                Dim stream As New FileStream(carpeta & archivo.a_str_archivo, FileMode.Create)
                stream.Write(archivo.a_str_archivoBinario, 0, Convert.ToInt32(archivo.a_str_archivoBinario.Length))
                stream.Close()
            Catch ex As Exception
                Return ex.Message
            End Try
            Return ""
        End Function

        ''' <summary>
        ''' Deletes a temp file named by the last segment of the given text, so a path or URL
        ''' reduces to the name inside the temp folder: "a/b/7_firma.jpg" deletes
        ''' "temp/7_firma.jpg". An empty name does nothing.
        ''' </summary>
        Shared Sub s_eliminarFirma(ByVal p_str_nombreFirma As String)
            Dim m_str_carpetaTEMP As String = "../../archivos/temp/"
            If p_str_nombreFirma <> "" Then
                If p_str_nombreFirma.Contains("/") Then
                    m_str_carpetaTEMP &= p_str_nombreFirma.Split("/")(p_str_nombreFirma.Split("/").Length - 1)
                ElseIf p_str_nombreFirma.Contains("\") Then
                    m_str_carpetaTEMP &= p_str_nombreFirma.Split("\")(p_str_nombreFirma.Split("\").Length - 1)
                Else
                    m_str_carpetaTEMP &= p_str_nombreFirma
                End If
                If File.Exists(HttpContext.Current.Server.MapPath(m_str_carpetaTEMP)) Then
                    File.Delete(HttpContext.Current.Server.MapPath(m_str_carpetaTEMP))
                End If
            End If
        End Sub
        ''' <summary>
        ''' The first argument is the comma list of fields to show. The result is False (show) only
        ''' when the name matches an item exactly: with "email,fax", "fax" is shown; with "email,
        ''' fax" the item " fax" never matches, and an empty list hides every field.
        ''' </summary>
        Public Shared Function f_bln_ocultarCampo(ByVal p_str_campo As String, ByVal p_str_nombreCampo As String) As Boolean
            For Each campo As String In p_str_campo.Split(",")
                If p_str_nombreCampo = campo Then
                    Return False
                End If
            Next
            Return True
        End Function

        Shared Function f_int_terceroAutenticado() As Integer
            ' Each of these profile lookups is computed once and cached in Session, so a change
            ' made after the first call is not seen until the session restarts.
            If HttpContext.Current.Session("terceroAutenticado") Is Nothing Then HttpContext.Current.Session("terceroAutenticado") = samm_logica.Perfil.f_int_terceroAutenticado(f_int_usuarioActual, f_str_empresaActual)
            Return HttpContext.Current.Session("terceroAutenticado")
        End Function

        Shared Function f_bln_esCliente() As Boolean
            If HttpContext.Current.Session("esCliente") Is Nothing Then HttpContext.Current.Session("esCliente") = samm_logica.Perfil.f_bool_esCliente(f_str_rolActual, f_str_empresaActual)
            Return HttpContext.Current.Session("esCliente")
        End Function

        Shared Function f_bln_esProveedor() As Boolean
            If HttpContext.Current.Session("esProveedor") Is Nothing Then HttpContext.Current.Session("esProveedor") = samm_logica.Perfil.f_bool_esProveedor(f_str_rolActual, f_str_empresaActual)
            Return HttpContext.Current.Session("esProveedor")
        End Function

        Shared Function f_str_sucursalAutenticado(ByVal p_bln_esSucursal As Boolean) As String
            ' The cache stores the result of the first call, so later calls with a different
            ' p_bln_esSucursal still get it. Clients always get "".
            If HttpContext.Current.Session("sucursalAutenticado") Is Nothing Then HttpContext.Current.Session("sucursalAutenticado") = samm_logica.Perfil.f_str_sucursalAutenticado(f_int_usuarioActual, f_str_empresaActual, p_bln_esSucursal)
            If f_bln_esCliente() Then Return "" Else Return HttpContext.Current.Session("sucursalAutenticado")
        End Function
        Public Shared Function f_by_reporte(ByVal p_int_id As Integer, ByVal p_int_idReporte As Integer) As Byte()
            Return f_by_reporte(p_int_id, p_int_idReporte, f_int_usuarioActual(), Nothing)
        End Function
        Shared Function f_by_reporte(ByVal p_int_id As Integer, ByVal p_int_idReporte As Integer, ByVal p_int_idUsuario As Integer, ByVal p_str_eid As String) As Byte()
            Return New Byte() {}
        End Function
        Shared Function f_by_crearPDF(ByVal p_obj_reporte As Object) As Byte()
            Return New Byte() {}
        End Function

        ''' <summary>
        ''' Decodes the base64 text into an image with the logic-layer helper and saves a bitmap
        ''' copy at the path; errors propagate, and the result is always "".
        ''' </summary>
        Public Shared Function f_imgGuardarImagen(ByVal p_str_image As String, ByVal p_str_ruta As String) As String
            Dim p_img_img As System.Drawing.Image = samm_logica.Aplicacion.f_img_Base64ToImage(p_str_image)
            Dim bmp = New Bitmap(p_img_img)
            bmp.Save(p_str_ruta)
            Return ""
        End Function

        Public Shared Function f_dtt_permisos() As DataTable
            ' Permissions are computed once per session from the current profile.
            If HttpContext.Current.Session("dttPermisos") Is Nothing Then
                Dim sg As New samm_logica.Seguridad
                sg.s_setPermisos(f_str_rolActual())
                HttpContext.Current.Session("dttPermisos") = sg.GetPermisos
            End If
            Return HttpContext.Current.Session("dttPermisos")
        End Function

        ''' <summary>
        ''' Without a filter, the row count of a table is cached in
        ''' Session("tablaBA_&lt;tabla&gt;"): the first call for "equ_equipo" queries, later calls
        ''' reuse that number even if rows are added. With a filter the count is always queried.
        ''' </summary>
        Public Shared Function f_int_numRegistros(p_str_tabla As String, ByVal p_str_filtro As String) As Integer
            'Deshabilitar para busqueda avanzada
            Dim p_int_numRegistros As Integer = 0
            If p_str_filtro = "" Then

                Dim p_str_varSession = "tablaBA_" & p_str_tabla

                If HttpContext.Current.Session(p_str_varSession) Is Nothing OrElse Not IsNumeric(HttpContext.Current.Session(p_str_varSession)) Then
                    p_int_numRegistros = capadatos.samm_datos.Idae.f_int_numRegistrosXtabla(p_str_tabla, p_str_filtro, f_str_empresaActual(p_str_tabla))
                    HttpContext.Current.Session(p_str_varSession) = p_int_numRegistros
                Else
                    p_int_numRegistros = HttpContext.Current.Session(p_str_varSession)
                End If
            Else
                p_int_numRegistros = capadatos.samm_datos.Idae.f_int_numRegistrosXtabla(p_str_tabla, p_str_filtro, f_str_empresaActual(p_str_tabla))
            End If
            Return p_int_numRegistros
        End Function

        ''' <summary>
        ''' Returns the API bearer token cached in Session("bearerAPI"). It is obtained by
        ''' decrypting Session("dataAuth") with the license key and splitting the result at "|||"
        ''' into the two credentials passed to the API login, with quotes stripped from the reply.
        ''' Without dataAuth the token is "" when none exists yet, and an existing token is kept.
        ''' </summary>
        Public Shared Function f_str_tokenAPI() As String
            Dim m_echoCls As New samm_logica.samm_notificacion.WebServices()
            Dim m_cryptocurrency As samcore.ICriptografia = samcore.FabricaCriptografia.f_obj_obtenerCriptografia
            Dim m_data_decript As String = ""
            If HttpContext.Current.Session("bearerAPI") Is Nothing Then
                If Not HttpContext.Current.Session("dataAuth") Is Nothing Then
                    m_data_decript = m_cryptocurrency.f_str_decriptar(HttpContext.Current.Session("dataAuth"), f_str_licencia())
                    HttpContext.Current.Session("bearerAPI") = m_echoCls.f_str_authenticateApi(New System.Configuration.AppSettingsReader().GetValue("urlAPI", GetType(System.String)), Split(m_data_decript, "|||", , CompareMethod.Text)(0), Split(m_data_decript, "|||", , CompareMethod.Text)(1)).Replace("""", "")
                Else
                    HttpContext.Current.Session("bearerAPI") = ""
                End If
            Else
                ' And evaluates both sides, so the echo call to the API runs on every call that
                ' already has a token. When the reply lacks "IsAuthenticated: True" and dataAuth
                ' exists, the token is requested again.
                If Not HttpContext.Current.Session("dataAuth") Is Nothing And Not m_echoCls.f_str_consumirSAMMAPI("GET", "/api/login/echouser", "", True, "Bearer " & HttpContext.Current.Session("bearerAPI")).Contains("IsAuthenticated: True") Then
                    m_data_decript = m_cryptocurrency.f_str_decriptar(HttpContext.Current.Session("dataAuth"), f_str_licencia())
                    HttpContext.Current.Session("bearerAPI") = m_echoCls.f_str_authenticateApi(New System.Configuration.AppSettingsReader().GetValue("urlAPI", GetType(System.String)), Split(m_data_decript, "|||", , CompareMethod.Text)(0), Split(m_data_decript, "|||", , CompareMethod.Text)(1)).Replace("""", "")
                End If
            End If

            Return HttpContext.Current.Session("bearerAPI")
        End Function

        Public Function strVersion() As String
            Dim path As String = Reflection.Assembly.GetExecutingAssembly().Location
            Dim dtversion As String = System.Diagnostics.FileVersionInfo.GetVersionInfo(path).FileMajorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(path).FileMinorPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(path).FileBuildPart & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(path).FilePrivatePart
            Return dtversion
        End Function

        ''' <summary>
        ''' Builds the URL of the report site for the current request. With pathReport set and the
        ''' site not at root, the application path in the current URL is replaced:
        ''' "/samm/x.aspx?id=1" becomes "/sammrep/x.aspx?id=1" for pathReport "/sammrep". Otherwise
        ''' urlSAMMReportes is used as the base; with neither setting the result is "".
        ''' </summary>
        Public Function f_str_redirectReportes() As String
            Dim p_str_typeReportService As String = ConfigurationManager.AppSettings("tipoReportServices")
            Dim p_str_pathReport As String = ConfigurationManager.AppSettings("pathReport")
            Dim p_str_UrlSammReportes As String = ConfigurationManager.AppSettings("urlSAMMReportes")
            Dim m_cryptocurrency As samcore.ICriptografia = samcore.FabricaCriptografia.f_obj_obtenerCriptografia
            Dim m_str_pathReport As String = ""
            Dim m_str_ssid As String = ""

            If Not String.IsNullOrWhiteSpace(p_str_pathReport) And HttpContext.Current.Request.ApplicationPath <> "/" Then
                m_str_pathReport = HttpContext.Current.Request.Url.AbsoluteUri.Replace(HttpContext.Current.Request.ApplicationPath, p_str_pathReport)
            ElseIf Not String.IsNullOrWhiteSpace(p_str_UrlSammReportes) Then
                m_str_pathReport = p_str_UrlSammReportes.TrimEnd("/")
                ' A missing type setting gives Nothing, which VB compares as "", so it counts as
                ' "not the viewer". The setting must hold the enum's number, not its name.
                If p_str_typeReportService?.Trim <> CInt(enu_typeReportService.viewer).ToString Then
                    If (HttpContext.Current.Request.ApplicationPath = "/") Then
                        'Raw Url includes querystrings (including the token)
                        'We append the Raw Url (without the Application Path as we already have it at the Base Url)
                        m_str_pathReport = m_str_pathReport & HttpContext.Current.Request.RawUrl
                    Else
                        'Raw Url includes querystrings (including the token)
                        'We append the Raw Url (without the Application Path as we already have it at the Base Url)
                        m_str_pathReport = m_str_pathReport & HttpContext.Current.Request.RawUrl.Replace(HttpContext.Current.Request.ApplicationPath, String.Empty)
                    End If
                    ' Outside the viewer, the request path is appended and the session id,
                    ' encrypted with the license key and URL-encoded, becomes the ssn parameter.
                    m_str_ssid = HttpContext.Current.Server.UrlEncode(m_cryptocurrency.f_str_encriptar(HttpContext.Current.Session.SessionID, f_str_licencia()))
                Else
                    ' The viewer keeps only the query string and uses the API bearer token as ssn.
                    ' An empty token, or one containing "Fallo" or a space, is treated as failed
                    ' and throws.
                    If HttpContext.Current.Request.RawUrl.Contains("?") Then m_str_pathReport = m_str_pathReport & "?" & HttpContext.Current.Request.RawUrl.Split("?")(1)
                    f_str_tokenAPI()
                    m_str_ssid = HttpContext.Current.Session("bearerAPI")
                    If String.IsNullOrEmpty(m_str_ssid) OrElse (m_str_ssid?.Contains("Fallo") OrElse m_str_ssid?.Contains(" ")) Then
                        Throw New ApplicationException("Invalid token 'bearerAPI'")
                    End If
                End If
            End If

            ' The ssn parameter is joined with "&" when the URL already has a query and with "?"
            ' otherwise.
            If Not String.IsNullOrEmpty(m_str_ssid) Then m_str_pathReport &= String.Format("{0}ssn={1}", If(m_str_pathReport.Contains("?"), "&", "?"), m_str_ssid)

            Return m_str_pathReport
        End Function

        ''' <summary>
        ''' URL of the technical-report site, carrying the bearer token as ssn and then the given
        ''' parameters. A missing setting, an empty or failed token, or any exception returns "", so
        ''' callers test for an empty result.
        ''' </summary>
        Public Shared Function f_str_redirectTechnicalReport(ByVal p_str_params As String) As String
            Try
                Dim pathTechnicalReport As String = ConfigurationManager.AppSettings("urlTechnicalReport")
                If String.IsNullOrWhiteSpace(pathTechnicalReport) Then Return String.Empty
                'Evaluar si hay una llave privada guardada en la sesion
                'Si la llave es null, crear una llave nueva en la sesion
                f_str_tokenAPI()
                Dim token As String = HttpContext.Current.Session("bearerAPI")
                If String.IsNullOrEmpty(token) OrElse (token?.Contains("Fallo") OrElse token?.Contains(" ")) Then
                    Return String.Empty
                End If

                Dim url As String = pathTechnicalReport.TrimEnd("/")
                url += "?ssn=" + token
                If Not String.IsNullOrWhiteSpace(p_str_params) Then url += "&" + p_str_params
                Return url
            Catch ex As Exception
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Accepts only absolute http or https URLs, checked three ways. The pattern allows a host
        ''' of word characters, hyphens and dots, an optional port of one to five digits, then a
        ''' path and query from a limited character set; "#" appears in neither set, so a URL with a
        ''' fragment fails, as does an ftp scheme.
        ''' </summary>
        Public Shared Function f_bol_esUrlValida(p_str_url As String) As Boolean
            Dim uriResult As Uri = Nothing

            If String.IsNullOrWhiteSpace(p_str_url) Then Return False

            ' Verificar si la URL sigue una estructura básica de http o https
            If Not System.Text.RegularExpressions.Regex.IsMatch(p_str_url, "^(https?:\/\/)([\w\-]+\.)*([\w\-]+)(:\d{1,5})?(\/[\w\-\.~%:@!$&'()*+,;=]*)*(\?[\w\-\.~%:@!$&'()*+,;=\/]*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Return False

            ' Verificar si la URL puede ser creada como un Uri válido
            If Not Uri.TryCreate(p_str_url, UriKind.Absolute, uriResult) Then Return False

            ' Verificar que el esquema sea http o https
            If uriResult.Scheme <> Uri.UriSchemeHttp AndAlso uriResult.Scheme <> Uri.UriSchemeHttps Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Builds a new Power BI embed service on each call from five "pbi:" app settings: tenant,
        ''' client, secret, workspace and report.
        ''' </summary>
        Public Shared Function f_obj_obtenerPowerBIEmbedService() As samcore.Utilitario.PowerBI.PowerBIEmbedService
            Return New samcore.Utilitario.PowerBI.PowerBIEmbedService(ConfigurationManager.AppSettings("pbi:TenantId"),
                                                              ConfigurationManager.AppSettings("pbi:ClientId"),
                                                              ConfigurationManager.AppSettings("pbi:ClientSecret"),
                                                              ConfigurationManager.AppSettings("pbi:WorkspaceId"),
                                                              ConfigurationManager.AppSettings("pbi:ReportId"))
        End Function

    End Class
End Namespace
