' Serves as one web entry point for editing checklist templates. The caller sends a request type
' code and a JSON payload, and the matching private converter parses the payload into arguments
' for samm_logica.PlantillaCheckList. The JSON reaches the converters through the instance field
' m_str_json, so each converter depends on f_str_manipularPlantilla having set it earlier in the
' same call. Every converter also passes the current license, company and web-service user from
' samm_web.web. Most converters return the logic layer's string unchanged, but the attribute
' converter wraps the outcome in a JSON object.
Imports capadatos.samm_datos
Imports samcore
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports logica.ClasesPersonalizadas
Imports samm_logica
Imports Newtonsoft.Json.Linq
Imports Newtonsoft
Imports System.Configuration.ConfigurationManager
Imports System.Web.Security.Membership
Imports System.Web.Security.FormsAuthentication
Imports capadatos
Imports System.Web.HttpContext

<System.Web.Services.WebService(Namespace:="http://servicios.example/", Description:="Servicio crear listas", [Name]:="sammcore")> _
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.None)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class plantillaCheckList
    Inherits WebService

    Dim t_obj_usuario As IUsuario = FabricaUsuario.f_obtenerUsuario
    ''' <summary>
    ''' Raw JSON of the current call; written only by f_str_manipularPlantilla and read by every
    ''' converter, none of which takes the JSON as a parameter.
    ''' </summary>
    Dim m_str_json As String = ""

    <WebMethod(True)> _
    Public Function f_str_manipularPlantilla(ByVal p_str_tipoPeticion As String, ByVal p_str_json As String) As String
        m_str_json = p_str_json
        ' Each code selects exactly one converter; an unknown code falls through to a plain
        ' message rather than an exception.
        Select Case p_str_tipoPeticion
            Case "chl" : Return f_str_convertirCheckList()
            Case "scn" : Return f_str_convertirSeccion()
            Case "atb" : Return f_str_convertirAtributo()
            Case "opa" : Return f_str_convertirOpcionAtributo()
            Case "aoa" : Return f_str_convertirAtributoOpcionAtributo()
            Case "dpr" : Return f_str_duplicarPlantilla()
            Case "rad" : Return f_str_replicarDependientes()
            Case "dsc" : Return f_str_duplicarSeccion()
        End Select
        Return "El tipo peticion no existe"
    End Function

    Private Function f_str_convertirCheckList() As String
        Dim t_job_planCkeckList As JObject = JObject.Parse(m_str_json)
        ' An id of 0 with active false means there is nothing to create or delete, so an empty
        ' string is returned without calling the logic layer; And evaluates both conversions.
        If (CInt(t_job_planCkeckList.SelectToken("id")) = 0 And CBool(t_job_planCkeckList.SelectToken("active")) = False) Then Return "" 'No enviaron el checklist
        'json desde el front-end
        Dim t_str_idCheckList As String = t_job_planCkeckList.SelectToken("id")
        Dim t_str_active As String = t_job_planCkeckList.SelectToken("active")
        Dim t_str_nombreCheckList As String = t_job_planCkeckList.SelectToken("nombre")
        Dim t_str_codigoCheckList As String = t_job_planCkeckList.SelectToken("codigo")
        ' Two separate keys are read: "active" is passed on as text and "activo" as a Boolean.
        Dim t_bol_activo As Boolean = t_job_planCkeckList.SelectToken("activo")

        Return samm_logica.PlantillaCheckList.f_str_manipularChecklist(t_str_idCheckList, t_str_active, t_str_nombreCheckList, t_str_codigoCheckList, t_bol_activo, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), samm_web.web.f_int_usuarioWebService())
    End Function

    Private Function f_str_convertirSeccion(Optional p_bol_alterar As Boolean = False) As String
        Dim t_str_json As String = m_str_json
        Dim t_job_seccionCkeckList As JObject = JObject.Parse(t_str_json)
        If (CInt(t_job_seccionCkeckList.SelectToken("id")) = 0 And CBool(t_job_seccionCkeckList.SelectToken("active")) = False) Then Return "" 'No enviaron el checklist
        'json desde el front-end
        Dim t_str_idSeccion As String = t_job_seccionCkeckList.SelectToken("id")
        Dim t_str_active As String = t_job_seccionCkeckList.SelectToken("active")
        Dim t_str_nombreSeccion As String = t_job_seccionCkeckList.SelectToken("nombre")
        Dim t_str_codigoSeccion As String = t_job_seccionCkeckList.SelectToken("codigo")
        Dim t_str_ordenSeccion As String = t_job_seccionCkeckList.SelectToken("orden")
        Dim t_str_idCheckList As String = t_job_seccionCkeckList.SelectToken("id_pruebaChecklist")

        ' Id, active and orden are converted here with CInt and CBool, so text that is not numeric
        ' or Boolean throws before the logic layer runs; the checklist id stays a string.
        Return samm_logica.PlantillaCheckList.f_str_manipularSeccion(CInt(t_str_idSeccion), CBool(t_str_active), t_str_nombreSeccion, t_str_codigoSeccion, CInt(t_str_ordenSeccion), t_str_idCheckList, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), samm_web.web.f_int_usuarioWebService())
    End Function

    Private Function f_str_convertirAtributo() As String
        Dim t_str_json As String = m_str_json
        Dim t_job_atributo As JObject = JObject.Parse(t_str_json)
        If (CInt(t_job_atributo.SelectToken("id")) = 0 And CBool(t_job_atributo.SelectToken("active")) = False) Then Return "" 'No enviaron el atributo

        ' The attribute is copied into a one-row DataTable because the logic layer takes a DataRow
        ' and an options DataTable; columns added by name only get the default String type.
        Dim t_dt_atributo As New DataTable
        t_dt_atributo.TableName = "atributo"
        t_dt_atributo.Columns.Add("id")
        t_dt_atributo.Columns.Add("active")
        t_dt_atributo.Columns.Add("nombre")
        t_dt_atributo.Columns.Add("codigo")
        t_dt_atributo.Columns.Add("esVariable")
        t_dt_atributo.Columns.Add("valormin")
        t_dt_atributo.Columns.Add("valormax")
        t_dt_atributo.Columns.Add("obligatorio")
        t_dt_atributo.Columns.Add("tipo")
        t_dt_atributo.Columns.Add("orden")
        t_dt_atributo.Columns.Add("id_seccionAtributo")
        t_dt_atributo.Columns.Add("id_pruebaChecklist")

        Dim t_dr_atributo As DataRow = t_dt_atributo.NewRow()
        ' codigo is not read from the JSON; it is filled further down depending on whether the
        ' section is automatic.
        t_dr_atributo("id") = t_job_atributo.SelectToken("id")
        t_dr_atributo("active") = t_job_atributo.SelectToken("active")
        t_dr_atributo("nombre") = t_job_atributo.SelectToken("nombre")
        t_dr_atributo("esVariable") = t_job_atributo.SelectToken("esVariable")
        t_dr_atributo("valormin") = t_job_atributo.SelectToken("valormin")
        t_dr_atributo("valormax") = t_job_atributo.SelectToken("valormax")
        t_dr_atributo("obligatorio") = t_job_atributo.SelectToken("obligatorio")
        t_dr_atributo("tipo") = t_job_atributo.SelectToken("tipo")
        t_dr_atributo("orden") = t_job_atributo.SelectToken("orden")
        t_dr_atributo("id_seccionAtributo") = t_job_atributo.SelectToken("id_seccionAtributo")
        t_dr_atributo("id_pruebaChecklist") = t_job_atributo.SelectToken("id_pruebaChecklist")
        t_dt_atributo.Rows.Add(t_dr_atributo)

        Dim t_str_accion As String = ""
        ' The action label is only reported back to the caller: id 0 gives crear, a positive id
        ' with active true gives actualizar, and with active false gives eliminar; a negative id
        ' leaves it empty.
        If t_dr_atributo("id") = 0 Then
            t_str_accion = "crear"
        ElseIf t_dr_atributo("id") > 0 And t_dr_atributo("active") = True Then
            t_str_accion = "actualizar"
        ElseIf t_dr_atributo("id") > 0 And t_dr_atributo("active") = False Then
            t_str_accion = "eliminar"
        End If

        Dim t_dt_opciones As New DataTable
        t_dt_opciones.TableName = "opcionesAtributo"
        ' numOpc is the caller's own key for each option, used after saving to match rows back to
        ' the JSON options, because new options arrive with id 0.
        t_dt_opciones.Columns.Add("numOpc")
        t_dt_opciones.Columns.Add("id")
        t_dt_opciones.Columns.Add("active")
        t_dt_opciones.Columns.Add("nombre")
        t_dt_opciones.Columns.Add("orden")

        For Each t_job_opcAtrib As JObject In JArray.Parse(t_job_atributo.SelectToken("opcionAtributo").ToString())
            ' Same rule as for the attribute: an option with id 0 and active false is left out of
            ' the table and never reaches the logic layer.
            If (CInt(t_job_opcAtrib.SelectToken("id")) = 0 And CBool(t_job_opcAtrib.SelectToken("active")) = False) Then 'De lo contrario no lo toma en cuenta

            Else
                Dim t_dr_opcAtrib As DataRow = t_dt_opciones.NewRow()
                t_dr_opcAtrib("numOpc") = t_job_opcAtrib.SelectToken("numOpc")
                t_dr_opcAtrib("id") = t_job_opcAtrib.SelectToken("id")
                t_dr_opcAtrib("active") = t_job_opcAtrib.SelectToken("active")
                t_dr_opcAtrib("nombre") = t_job_opcAtrib.SelectToken("nombre")
                Dim t_str_orden As String = t_job_opcAtrib.SelectToken("orden")
                ' A missing orden token is stored as "0".
                t_dr_opcAtrib("orden") = IIf(t_str_orden Is Nothing, "0", t_job_opcAtrib.SelectToken("orden"))
                t_dt_opciones.Rows.Add(t_dr_opcAtrib)
            End If
        Next

        'insertar Atributo
        Dim t_str_resp As String = ""

        ' When "automatico" is present and true, the section's code decides which attributes are
        ' saved. For code "suc", in any letter case, seven fixed names are saved in turn, each
        ' with code "dfl-" plus the name, and their responses are concatenated. Any other code
        ' gives an empty list and an empty response, which lands in the error branch below.
        If (t_job_atributo.SelectToken("automatico") IsNot Nothing AndAlso CBool(t_job_atributo.SelectToken("automatico"))) Then 'Es una seccion automatica
            Dim t_obj_seccionAtributo As New cat_seccionAtributo(t_dr_atributo("id_seccionAtributo"), samm_web.web.f_int_usuarioWebService())

            Dim t_arr_atributos() As String = New String() {}
            Select Case t_obj_seccionAtributo.a_str_seccionAtributo_codigo.ToLower
                Case "suc"
                    'Se definen los atributos por defecto para la seccion sucursal automatica
                    t_arr_atributos = Split("sucursal,codigo,telefono,contacto,direccion,fax,email", ",")
            End Select

            For i = 0 To t_arr_atributos.Length - 1
                t_dr_atributo("nombre") = t_arr_atributos(i)
                t_dr_atributo("codigo") = "dfl-" & t_arr_atributos(i)
                ' The same row and options table are reused on every pass; only nombre and codigo
                ' change between calls.
                t_str_resp &= samm_logica.PlantillaCheckList.f_str_manipularAtributo(t_dr_atributo, t_dt_opciones, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), samm_web.web.f_int_usuarioWebService())
            Next
        Else 'Se procede a actualizar los atributos comunes y de usuario
            ' A non-automatic attribute is saved once with an empty code.
            t_dr_atributo("codigo") = ""
            t_str_resp = samm_logica.PlantillaCheckList.f_str_manipularAtributo(t_dr_atributo, t_dt_opciones, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), samm_web.web.f_int_usuarioWebService())
        End If

        Dim t_job_respuesta As New JObject
        ' A successful response looks like "ok|<id>"; the part after the first bar becomes the
        ' attribute's id in the reply.
        If t_str_resp.StartsWith("ok|") Then
            Dim t_ja_opcionesAtributo As New JArray
            ' Options are re-read from the original JSON and each takes its id from the
            ' t_dt_opciones row with the same numOpc, so whatever id that row holds after the save
            ' is what the caller receives.
            For Each t_job_opc As JObject In JArray.Parse(t_job_atributo.SelectToken("opcionAtributo").ToString)
                ' The old id is removed and a new one is inserted right after numOpc, so the id
                ' sits next to the caller's key in the returned option.
                t_job_opc.Property("id").Remove()
                t_job_opc.Property("numOpc").AddAfterSelf(New JProperty("id", t_dt_opciones.Select("numOpc = '" & Replace(t_job_opc.SelectToken("numOpc").ToString, "'", "''") & "'")(0)("id")))
                t_ja_opcionesAtributo.Add(t_job_opc)
            Next
            t_job_atributo.Property("opcionAtributo").Remove()
            t_job_atributo.Add("opcionAtributo", t_ja_opcionesAtributo)
            t_job_atributo.Property("id").Remove()
            ' The id is put back just before active, holding the new id as text taken from the
            ' response.
            t_job_atributo.Property("active").AddBeforeSelf(New JProperty("id", t_str_resp.Split("|")(1)))
            t_job_respuesta.Add("respuesta", "ok")
            t_job_respuesta.Add("accion", t_str_accion)
            t_job_respuesta.Add("atributo", t_job_atributo)
        Else
            t_job_respuesta.Add("respuesta", "error")
            t_job_respuesta.Add("accion", t_str_accion)
            t_job_respuesta.Add("descripcion", t_str_resp)
        End If
        ' On success the reply is like {"respuesta":"ok","accion":"crear","atributo":{...}}; on
        ' failure descripcion carries the raw logic-layer response.
        Return t_job_respuesta.ToString
    End Function

    Private Function f_str_convertirOpcionAtributo() As String
        Dim t_str_json As String = m_str_json
        Dim t_job_opcion As JObject = JObject.Parse(t_str_json)

        Dim t_str_id_opcionAtributo As String = t_job_opcion.SelectToken("id")
        Dim t_str_active As String = t_job_opcion.SelectToken("active")
        Dim t_str_nombre As String = t_job_opcion.SelectToken("nombre")
        Dim t_int_orden As Integer = 0
        Dim t_int_atributo As Integer = 0

        ' The stored option is loaded by id, with -1 as the second argument, so that an empty
        ' orden or idAtributo in the JSON can fall back to its saved values.
        Dim ect_opcAtributo As New equ_opcionAtributo(CInt(t_str_id_opcionAtributo), -1)

        ' An empty orden keeps the stored order; otherwise the JSON value is converted to Integer.
        If t_job_opcion.Property("orden").Value.ToString = "" Then
            t_int_orden = ect_opcAtributo.a_int_orden
        Else
            t_int_orden = t_job_opcion.Property("orden").Value
        End If

        If t_job_opcion.Property("idAtributo").Value.ToString = "" Then
            t_int_atributo = ect_opcAtributo.a_int_id_atributo
        Else
            t_int_atributo = t_job_opcion.Property("idAtributo").Value
        End If

        ' Without a positive attribute id the option cannot be tied to an attribute, so the marker
        ' "noIdentificaAtributo" is returned and the logic layer is not called.
        If t_int_atributo > 0 Then
            Return samm_logica.PlantillaCheckList.f_str_manipularOpcionesAtributo(t_str_id_opcionAtributo, t_str_active, t_str_nombre, t_int_orden, t_int_atributo, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), samm_web.web.f_int_usuarioWebService())
        Else
            Return "noIdentificaAtributo"
        End If
    End Function

    Private Function f_str_convertirAtributoOpcionAtributo() As String
        Dim t_str_json As String = m_str_json
        Dim t_job_opcion As JObject = JObject.Parse(t_str_json)

        ' The tokens are converted to Boolean and Integer on assignment and passed on unchanged.
        Dim t_bol_active As Boolean = t_job_opcion.SelectToken("active")
        Dim t_int_idAtributo As Integer = t_job_opcion.SelectToken("id_atributo")
        Dim t_int_idOpcionAtributo As Integer = t_job_opcion.SelectToken("id_opcionAtributo")

        Return samm_logica.PlantillaCheckList.f_str_manipularAtributoOpcionesAtributo(t_bol_active, t_int_idAtributo, t_int_idOpcionAtributo, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), samm_web.web.f_int_usuarioWebService())
    End Function

    Private Function f_str_duplicarPlantilla() As String
        Dim t_str_json As String = m_str_json
        Dim t_job_plantilla As JObject = JObject.Parse(t_str_json)

        Dim t_str_id_plantilla As String = t_job_plantilla.SelectToken("id")
        Dim t_str_nombre As String = t_job_plantilla.SelectToken("nombre")
        Dim t_str_codigo As String = t_job_plantilla.SelectToken("codigo")

        ' The source template id, plus the name and code read for the copy, are passed through as
        ' text.
        Return samm_logica.PlantillaCheckList.f_str_duplicarChecklist(t_str_id_plantilla, t_str_nombre, t_str_codigo, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), samm_web.web.f_int_usuarioWebService())
    End Function

    Private Function f_str_replicarDependientes() As String
        Dim t_str_json As String = m_str_json
        Dim t_job_plantilla As JObject = JObject.Parse(t_str_json)

        Dim t_int_idChecklist As Integer = t_job_plantilla.SelectToken("idChecklist")
        Dim t_int_cantidad As Integer = t_job_plantilla.SelectToken("cantidad")
        Dim t_str_idsAtributos As String = t_job_plantilla.SelectToken("idsAtributosRepilicar")
        Dim t_int_idListaCondicional As Integer = t_job_plantilla.SelectToken("idListaCondicional")

        ' The ids arrive with a trailing comma, so "12,15,20," becomes "12,15,20"; the string must
        ' be at least one character long for Substring to work.
        t_str_idsAtributos = t_str_idsAtributos.Substring(0, t_str_idsAtributos.Length - 1) 'quita ultima coma
        Return samm_logica.PlantillaCheckList.f_str_replicarDependientes(t_int_idChecklist, t_str_idsAtributos, t_int_cantidad, t_int_idListaCondicional, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), samm_web.web.f_int_usuarioWebService())
    End Function

    Private Function f_str_duplicarSeccion() As String
        Dim t_str_json As String = m_str_json
        Dim t_job_plantilla As JObject = JObject.Parse(t_str_json)

        Dim t_int_idChecklist As Integer = t_job_plantilla.SelectToken("idChecklist")
        Dim t_int_idSeccion As Integer = t_job_plantilla.SelectToken("idSec")

        ' idChecklist and idSec are passed through unchanged along with the license, company and
        ' user.
        Return samm_logica.PlantillaCheckList.f_str_duplicarSeccion(t_int_idChecklist, t_int_idSeccion, samm_web.web.f_str_licencia(True), samm_web.web.f_str_empresaActual(), samm_web.web.f_int_usuarioWebService())
    End Function

End Class
