' Exposes SOAP operations that read, list, locate and instantiate records of the data-layer
' tables, each table chosen by a name string such as "cat_catalogo.equipo". The reading paths
' (f_dtt_consultar and f_int_buscarValor) turn dots into underscores, find the class of that name
' in capadatos.samm_datos by reflection, and call its shared method named "f_dtt" plus what
' Miscelanea.f_str_plural returns for that name, always passing four strings. f_str_consultarInfo
' and f_int_buscarValores are thin web entry points over those two methods, while
' f_obj_crearObjeto maps names to constructors through an explicit list instead of reflection.
' Column and table listings are passed straight through from samm_logica and capadatos helpers.
' The class declares no fields, so no state is shared between calls.
Imports System.Web.Services

''' <summary>
''' tempuri.org is the default namespace Visual Studio gives a new ASMX service; clients generated
''' from the WSDL put it in their SOAP messages, so changing it breaks existing proxies.
''' </summary>
<WebService(Namespace:="http://tempuri.org/")>
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class consultarInfo
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Returns either the XML of the matching rows, an empty string, or a resource message when the
    ''' filter is empty, all as plain String, so a caller has to inspect the content to tell a
    ''' result from the message.
    ''' </summary>
    <WebMethod()>
    Public Function f_str_consultarInfo(ByVal p_str_tabla As String, ByVal p_str_filtro As String) As String

        Dim v_str_rsp As String
        Dim v_str_columnas As String

        ' This empty default is what the caller gets when the lookup yields no table, or a table
        ' that is not held in a DataSet.
        v_str_rsp = ""

        ' The filter must not be Nothing, because Equals is called on it directly. Only the exact
        ' empty string takes the Else branch; a filter made only of spaces goes on to the query.
        If Not p_str_filtro.Equals("") Then
            ' The column list is built from the raw table name, dots included, and the False and
            ' True flags are passed as given; the resulting string becomes the third argument of
            ' the reflected data method.
            v_str_columnas = samm_logica.Aplicacion.f_str_todasColumnas(p_str_tabla, False, True)
            ' Nothing here catches failures, so any exception from the type lookup or the
            ' reflected call leaves the web method and reaches the client as a SOAP fault.
            Dim v_dtt_dato As DataTable = f_dtt_consultar(p_str_tabla, p_str_filtro, v_str_columnas)
            ' GetXml belongs to DataSet, and a DataTable created on its own has DataSet set to
            ' Nothing; in that case, or when no class matched, the response stays the empty
            ' string.
            If v_dtt_dato IsNot Nothing AndAlso v_dtt_dato.DataSet IsNot Nothing Then
                ' GetXml serializes every table in the owning DataSet, not only this one, and
                ' writes the data without schema information.
                v_str_rsp = v_dtt_dato.DataSet.GetXml()
            End If
        Else
            ' An empty filter is answered with a message text read from resources under the given
            ' keys, and no query is run.
            v_str_rsp = samm_logica.Aplicacion.f_str_textoRecurso("res_mensaje", "nitVacio")
        End If

        Return v_str_rsp

    End Function

    ''' <summary>
    ''' Resolves the data class for a table name and returns whatever its shared listing method
    ''' returns, or Nothing when no class has that name. For "cat_catalogo.equipo" it looks for type
    ''' "capadatos.samm_datos.cat_catalogo_equipo" and method "f_dtt" &amp;
    ''' f_str_plural("cat_catalogo_equipo"). It is not a WebMethod, so only code in the same
    ''' application can call it.
    ''' </summary>
    Public Function f_dtt_consultar(ByVal p_str_tabla As String, ByVal p_str_filtro As String, ByVal p_str_campos As String) As DataTable
        Dim v_dtt_dato As DataTable = Nothing
        ' Assembly.GetType(String) returns Nothing for an unknown name and compares names
        ' case-sensitively. The search covers only the assembly that holds
        ' cat_pruebaCheckList_atributo. Dots are replaced because a class name cannot contain
        ' them, which is the same rule the Case labels in f_obj_crearObjeto follow.
        Dim v_type_table As Type = Reflection.Assembly.GetAssembly(GetType(capadatos.samm_datos.cat_pruebaCheckList_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))

        ' An unknown table name skips the call and returns Nothing, which f_str_consultarInfo
        ' turns into an empty response.
        If v_type_table IsNot Nothing Then
            ' GetMethod(String) searches public static and instance members, returns Nothing when
            ' no method has the name, and throws AmbiguousMatchException when the name is
            ' overloaded. Each class reached here therefore needs exactly one public method of
            ' this name, or the Invoke below fails.
            Dim v_method_casting As Reflection.MethodInfo = v_type_table.GetMethod("f_dtt" & samm_logica.Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            ' The four strings go in a fixed order: filter, empty, column list, empty. They must
            ' line up with the parameters of the reflected method. The array is typed Object and
            ' is converted to Object() only when Invoke is called.
            Dim v_objt_parametros As Object = New String() {p_str_filtro, "", p_str_campos, ""}
            ' Passing Nothing as the target works only for a Shared method. An exception thrown
            ' inside the method arrives wrapped in TargetInvocationException. The Object result is
            ' converted to DataTable implicitly, so a different return type raises
            ' InvalidCastException.
            v_dtt_dato = v_method_casting.Invoke(Nothing, v_objt_parametros)
        End If

        Return v_dtt_dato

    End Function


    ''' <summary>
    ''' Builds one data-layer object for a table name, passing the record id and the user id to its
    ''' constructor, and returns Nothing for any name not listed. The labels use the same dotted
    ''' names as the reflection methods, so one table string works across all operations. A new data
    ''' class becomes reachable by the reflection lookups without edits, but it needs its own Case
    ''' here before it can be created.
    ''' </summary>
    <WebMethod()>
    Public Function f_obj_crearObjeto(ByVal p_str_tabla As String, ByVal p_int_id As Integer, ByVal p_int_idUsuario As Integer) As Object
        Dim v_objt_rsp As Object = Nothing

        ' Select Case compares the table string with each label in turn and runs only the first
        ' branch that matches.
        Select Case p_str_tabla
            ' Every branch passes both ids unchanged to the constructor of the class it names.
            ' Whatever loading or checking those ids trigger happens in that constructor.
            Case "cat_atributo"
                v_objt_rsp = New capadatos.samm_datos.cat_atributo(p_int_id, p_int_idUsuario)
            Case "cat_catalogo"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo(p_int_id, p_int_idUsuario)
            ' A label keeps the dot while the class name uses an underscore:
            ' "cat_catalogo.actividad" builds cat_catalogo_actividad. This mirrors Replace(".",
            ' "_") in f_dtt_consultar and f_int_buscarValor.
            Case "cat_catalogo.actividad"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo_actividad(p_int_id, p_int_idUsuario)
            Case "cat_catalogo.equipo"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo_equipo(p_int_id, p_int_idUsuario)
            Case "cat_catalogo.equipo_atributo"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo_equipo_atributo(p_int_id, p_int_idUsuario)
            ' Both dots in this label become underscores in the class name, giving
            ' cat_catalogo_equipo_catalogo_tempario.
            Case "cat_catalogo.equipo_catalogo.tempario"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo_equipo_catalogo_tempario(p_int_id, p_int_idUsuario)
            Case "cat_catalogo.equipo_pruebaCheckList"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo_equipo_pruebaCheckList(p_int_id, p_int_idUsuario)
            Case "cat_catalogo.otro"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo_otro(p_int_id, p_int_idUsuario)
            Case "cat_catalogo.producto"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo_producto(p_int_id, p_int_idUsuario)
            Case "cat_catalogo.repuesto"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo_repuesto(p_int_id, p_int_idUsuario)
            Case "cat_catalogo.tempario"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo_tempario(p_int_id, p_int_idUsuario)
            Case "cat_catalogo_bodega"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo_bodega(p_int_id, p_int_idUsuario)
            Case "cat_catalogo_listaPrecio"
                v_objt_rsp = New capadatos.samm_datos.cat_catalogo_listaPrecio(p_int_id, p_int_idUsuario)
            Case "cat_detalleRepuesto"
                v_objt_rsp = New capadatos.samm_datos.cat_detalleRepuesto(p_int_id, p_int_idUsuario)
            Case "cat_detalleTempario"
                v_objt_rsp = New capadatos.samm_datos.cat_detalleTempario(p_int_id, p_int_idUsuario)
            Case "cat_listaPrecio"
                v_objt_rsp = New capadatos.samm_datos.cat_listaPrecio(p_int_id, p_int_idUsuario)
            Case "cat_marca"
                v_objt_rsp = New capadatos.samm_datos.cat_marca(p_int_id, p_int_idUsuario)
            Case "cat_pruebaCheckList"
                v_objt_rsp = New capadatos.samm_datos.cat_pruebaCheckList(p_int_id, p_int_idUsuario)
            Case "cat_pruebaCheckList_atributo"
                v_objt_rsp = New capadatos.samm_datos.cat_pruebaCheckList_atributo(p_int_id, p_int_idUsuario)
            Case "cat_reemplazo"
                v_objt_rsp = New capadatos.samm_datos.cat_reemplazo(p_int_id, p_int_idUsuario)
            Case "cat_reemplazo_catalogo.equipo"
                v_objt_rsp = New capadatos.samm_datos.cat_reemplazo_catalogo_equipo(p_int_id, p_int_idUsuario)
            Case "cat_seccionAtributo"
                v_objt_rsp = New capadatos.samm_datos.cat_seccionAtributo(p_int_id, p_int_idUsuario)
            Case "cat_sistema"
                v_objt_rsp = New capadatos.samm_datos.cat_sistema(p_int_id, p_int_idUsuario)
            Case "cat_sistema_catalogo.equipo"
                v_objt_rsp = New capadatos.samm_datos.cat_sistema_catalogo_equipo(p_int_id, p_int_idUsuario)
            Case "cat_soporteActividad"
                v_objt_rsp = New capadatos.samm_datos.cat_soporteActividad(p_int_id, p_int_idUsuario)
            Case "cat_subtipoCatalogo"
                v_objt_rsp = New capadatos.samm_datos.cat_subtipoCatalogo(p_int_id, p_int_idUsuario)
            Case "cat_tarifa"
                v_objt_rsp = New capadatos.samm_datos.cat_tarifa(p_int_id, p_int_idUsuario)
            Case "cat_tarifaRango"
                v_objt_rsp = New capadatos.samm_datos.cat_tarifaRango(p_int_id, p_int_idUsuario)
            Case "cat_tipoCatalogo"
                v_objt_rsp = New capadatos.samm_datos.cat_tipoCatalogo(p_int_id, p_int_idUsuario)
            Case "cat_tipoCatalogo_listaPrecio"
                v_objt_rsp = New capadatos.samm_datos.cat_tipoCatalogo_listaPrecio(p_int_id, p_int_idUsuario)
            Case "cat_tipoReemplazo"
                v_objt_rsp = New capadatos.samm_datos.cat_tipoReemplazo(p_int_id, p_int_idUsuario)
            Case "cat_usoSeccionAtributo"
                v_objt_rsp = New capadatos.samm_datos.cat_usoSeccionAtributo(p_int_id, p_int_idUsuario)
            Case "cat_versionEquipo"
                v_objt_rsp = New capadatos.samm_datos.cat_versionEquipo(p_int_id, p_int_idUsuario)
            Case "cat_versionEquipo_detalleTempario"
                v_objt_rsp = New capadatos.samm_datos.cat_versionEquipo_detalleTempario(p_int_id, p_int_idUsuario)
            Case "cnt_contrato"
                v_objt_rsp = New capadatos.samm_datos.cnt_contrato(p_int_id, p_int_idUsuario)
            Case "cnt_contrato_catalogo"
                v_objt_rsp = New capadatos.samm_datos.cnt_contrato_catalogo(p_int_id, p_int_idUsuario)
            Case "cnt_contrato_sucursal"
                v_objt_rsp = New capadatos.samm_datos.cnt_contrato_sucursal(p_int_id, p_int_idUsuario)
            Case "cnt_contrato_tipoServicio"
                v_objt_rsp = New capadatos.samm_datos.cnt_contrato_tipoServicio(p_int_id, p_int_idUsuario)
            Case "cnt_contrato_zona"
                v_objt_rsp = New capadatos.samm_datos.cnt_contrato_zona(p_int_id, p_int_idUsuario)
            Case "cnt_contratoDetalleVisita"
                v_objt_rsp = New capadatos.samm_datos.cnt_contratoDetalleVisita(p_int_id, p_int_idUsuario)
            Case "cnt_contratoEquipo"
                v_objt_rsp = New capadatos.samm_datos.cnt_contratoEquipo(p_int_id, p_int_idUsuario)
            Case "cnt_corrimientoVisitaFija"
                v_objt_rsp = New capadatos.samm_datos.cnt_corrimientoVisitaFija(p_int_id, p_int_idUsuario)
            Case "cnt_pagosContrato"
                v_objt_rsp = New capadatos.samm_datos.cnt_pagosContrato(p_int_id, p_int_idUsuario)
            Case "cnt_periodoContrato"
                v_objt_rsp = New capadatos.samm_datos.cnt_periodoContrato(p_int_id, p_int_idUsuario)
            Case "cnt_tiempoRespuesta"
                v_objt_rsp = New capadatos.samm_datos.cnt_tiempoRespuesta(p_int_id, p_int_idUsuario)
            Case "cnt_tipoContrato"
                v_objt_rsp = New capadatos.samm_datos.cnt_tipoContrato(p_int_id, p_int_idUsuario)
            Case "cnt_visitaFija"
                v_objt_rsp = New capadatos.samm_datos.cnt_visitaFija(p_int_id, p_int_idUsuario)
            Case "cnt_visitaFija_catalogo"
                v_objt_rsp = New capadatos.samm_datos.cnt_visitaFija_catalogo(p_int_id, p_int_idUsuario)
            Case "com_comision"
                v_objt_rsp = New capadatos.samm_datos.com_comision(p_int_id, p_int_idUsuario)
            Case "dis_evento"
                v_objt_rsp = New capadatos.samm_datos.dis_evento(p_int_id, p_int_idUsuario)
            Case "dis_evento_catalogo"
                v_objt_rsp = New capadatos.samm_datos.dis_evento_catalogo(p_int_id, p_int_idUsuario)
            Case "dis_metodoDeteccion"
                v_objt_rsp = New capadatos.samm_datos.dis_metodoDeteccion(p_int_id, p_int_idUsuario)
            Case "dis_motivoEvento"
                v_objt_rsp = New capadatos.samm_datos.dis_motivoEvento(p_int_id, p_int_idUsuario)
            Case "dis_obra"
                v_objt_rsp = New capadatos.samm_datos.dis_obra(p_int_id, p_int_idUsuario)
            Case "dis_obra_catalogo"
                v_objt_rsp = New capadatos.samm_datos.dis_obra_catalogo(p_int_id, p_int_idUsuario)
            Case "dis_obra_equipo"
                v_objt_rsp = New capadatos.samm_datos.dis_obra_equipo(p_int_id, p_int_idUsuario)
            Case "doc_centroCosto"
                v_objt_rsp = New capadatos.samm_datos.doc_centroCosto(p_int_id, p_int_idUsuario)
            Case "doc_condicion"
                v_objt_rsp = New capadatos.samm_datos.doc_condicion(p_int_id, p_int_idUsuario)
            Case "doc_costeo"
                v_objt_rsp = New capadatos.samm_datos.doc_costeo(p_int_id, p_int_idUsuario)
            Case "doc_documento"
                v_objt_rsp = New capadatos.samm_datos.doc_documento(p_int_id, p_int_idUsuario)
            ' "doc_documento" builds doc_documento, while each dotted doc_documento label here
            ' builds its own separate class.
            Case "doc_documento.cotizacion"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_cotizacion(p_int_id, p_int_idUsuario)
            Case "doc_documento.cotizacion_condicion"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_cotizacion_condicion(p_int_id, p_int_idUsuario)
            Case "doc_documento.entrada"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_entrada(p_int_id, p_int_idUsuario)
            Case "doc_documento.ordenCompra"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_ordenCompra(p_int_id, p_int_idUsuario)
            Case "doc_documento.ot"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_ot(p_int_id, p_int_idUsuario)
            Case "doc_documento.ot_centroCosto"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_ot_centroCosto(p_int_id, p_int_idUsuario)
            Case "doc_documento.ot_pruebaCheckList"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_ot_pruebaCheckList(p_int_id, p_int_idUsuario)
            Case "doc_documento.requisicion"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_requisicion(p_int_id, p_int_idUsuario)
            Case "doc_documento.salida"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_salida(p_int_id, p_int_idUsuario)
            Case "doc_documento.solicitud"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_solicitud(p_int_id, p_int_idUsuario)
            Case "doc_documento.traslado"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_traslado(p_int_id, p_int_idUsuario)
            Case "doc_documento_catalogo.tempario"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_catalogo_tempario(p_int_id, p_int_idUsuario)
            Case "doc_documento_contacto"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_contacto(p_int_id, p_int_idUsuario)
            Case "doc_documento_estadoTipoDocumento"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_estadoTipoDocumento(p_int_id, p_int_idUsuario)
            Case "doc_documento_evaluacion"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_evaluacion(p_int_id, p_int_idUsuario)
            Case "doc_documento_opcionRespuesta"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_opcionRespuesta(p_int_id, p_int_idUsuario)
            Case "doc_documentoAtributo"
                v_objt_rsp = New capadatos.samm_datos.doc_documentoAtributo(p_int_id, p_int_idUsuario)
            Case "doc_documentoComentario"
                v_objt_rsp = New capadatos.samm_datos.doc_documentoComentario(p_int_id, p_int_idUsuario)
            Case "doc_estadoTipoDocumento"
                v_objt_rsp = New capadatos.samm_datos.doc_estadoTipoDocumento(p_int_id, p_int_idUsuario)
            Case "doc_estadoTipoDocumento_perfil"
                v_objt_rsp = New capadatos.samm_datos.doc_estadoTipoDocumento_perfil(p_int_id, p_int_idUsuario)
            Case "doc_estadoTipoDocumento_subtipoDocumento"
                v_objt_rsp = New capadatos.samm_datos.doc_estadoTipoDocumento_subtipoDocumento(p_int_id, p_int_idUsuario)
            Case "doc_estrategiaPrioridad"
                v_objt_rsp = New capadatos.samm_datos.doc_estrategiaPrioridad(p_int_id, p_int_idUsuario)
            Case "doc_evaluacion"
                v_objt_rsp = New capadatos.samm_datos.doc_evaluacion(p_int_id, p_int_idUsuario)
            Case "doc_flujoDocumento"
                v_objt_rsp = New capadatos.samm_datos.doc_flujoDocumento(p_int_id, p_int_idUsuario)
            Case "doc_formaPago"
                v_objt_rsp = New capadatos.samm_datos.doc_formaPago(p_int_id, p_int_idUsuario)
            Case "doc_incoterm"
                v_objt_rsp = New capadatos.samm_datos.doc_incoterm(p_int_id, p_int_idUsuario)
            Case "doc_itemDocumento"
                v_objt_rsp = New capadatos.samm_datos.doc_itemDocumento(p_int_id, p_int_idUsuario)
            Case "doc_medioSolicitud"
                v_objt_rsp = New capadatos.samm_datos.doc_medioSolicitud(p_int_id, p_int_idUsuario)
            Case "doc_motivoestado"
                v_objt_rsp = New capadatos.samm_datos.doc_motivoestado(p_int_id, p_int_idUsuario)
            Case "doc_opcionCondicion"
                v_objt_rsp = New capadatos.samm_datos.doc_opcionCondicion(p_int_id, p_int_idUsuario)
            Case "doc_opcionRespuesta"
                v_objt_rsp = New capadatos.samm_datos.doc_opcionRespuesta(p_int_id, p_int_idUsuario)
            Case "doc_pendienteDocumento"
                v_objt_rsp = New capadatos.samm_datos.doc_pendienteDocumento(p_int_id, p_int_idUsuario)
            Case "doc_pregunta"
                v_objt_rsp = New capadatos.samm_datos.doc_pregunta(p_int_id, p_int_idUsuario)
            Case "doc_prioridadDocumento"
                v_objt_rsp = New capadatos.samm_datos.doc_prioridadDocumento(p_int_id, p_int_idUsuario)
            Case "doc_soporteItemDocumento"
                v_objt_rsp = New capadatos.samm_datos.doc_soporteItemDocumento(p_int_id, p_int_idUsuario)
            Case "doc_subtipoDocumento"
                v_objt_rsp = New capadatos.samm_datos.doc_subtipoDocumento(p_int_id, p_int_idUsuario)
            Case "doc_subtipoDocumento_atributo"
                v_objt_rsp = New capadatos.samm_datos.doc_subtipoDocumento_atributo(p_int_id, p_int_idUsuario)
            Case "doc_tipoDocumento"
                v_objt_rsp = New capadatos.samm_datos.doc_tipoDocumento(p_int_id, p_int_idUsuario)
            Case "equ_alquiler"
                v_objt_rsp = New capadatos.samm_datos.equ_alquiler(p_int_id, p_int_idUsuario)
            Case "equ_campana"
                v_objt_rsp = New capadatos.samm_datos.equ_campana(p_int_id, p_int_idUsuario)
            ' The label ends in capital OT, as its class name does, unlike the lower-case
            ' "doc_documento.ot" labels above.
            Case "equ_campana_documento.OT"
                v_objt_rsp = New capadatos.samm_datos.equ_campana_documento_OT(p_int_id, p_int_idUsuario)
            Case "equ_detalleAlquiler"
                v_objt_rsp = New capadatos.samm_datos.equ_detalleAlquiler(p_int_id, p_int_idUsuario)
            Case "equ_detallePagoAlquiler"
                v_objt_rsp = New capadatos.samm_datos.equ_detallePagoAlquiler(p_int_id, p_int_idUsuario)
            Case "equ_equipo"
                v_objt_rsp = New capadatos.samm_datos.equ_equipo(p_int_id, p_int_idUsuario)
            Case "equ_equipoAtributo"
                v_objt_rsp = New capadatos.samm_datos.equ_equipoAtributo(p_int_id, p_int_idUsuario)
            Case "equ_estadoEquipo"
                v_objt_rsp = New capadatos.samm_datos.equ_estadoEquipo(p_int_id, p_int_idUsuario)
            Case "equ_estadoPrestamo"
                v_objt_rsp = New capadatos.samm_datos.equ_estadoPrestamo(p_int_id, p_int_idUsuario)
            Case "equ_falla"
                v_objt_rsp = New capadatos.samm_datos.equ_falla(p_int_id, p_int_idUsuario)
            Case "equ_familia_falla"
                v_objt_rsp = New capadatos.samm_datos.equ_familia_falla(p_int_id, p_int_idUsuario)
            Case "equ_opcionAtributo"
                v_objt_rsp = New capadatos.samm_datos.equ_opcionAtributo(p_int_id, p_int_idUsuario)
            Case "equ_overhall"
                v_objt_rsp = New capadatos.samm_datos.equ_overhall(p_int_id, p_int_idUsuario)
            Case "equ_pagoAlquiler"
                v_objt_rsp = New capadatos.samm_datos.equ_pagoAlquiler(p_int_id, p_int_idUsuario)
            Case "equ_prestamo"
                v_objt_rsp = New capadatos.samm_datos.equ_prestamo(p_int_id, p_int_idUsuario)
            Case "equ_prestamo_equipo"
                v_objt_rsp = New capadatos.samm_datos.equ_prestamo_equipo(p_int_id, p_int_idUsuario)
            Case "equ_tipoAtributo"
                v_objt_rsp = New capadatos.samm_datos.equ_tipoAtributo(p_int_id, p_int_idUsuario)
            Case "equ_tipoFalla"
                v_objt_rsp = New capadatos.samm_datos.equ_tipoFalla(p_int_id, p_int_idUsuario)
            Case "equ_tipoTrazabilidad"
                v_objt_rsp = New capadatos.samm_datos.equ_tipoTrazabilidad(p_int_id, p_int_idUsuario)
            Case "equ_trazabilidad"
                v_objt_rsp = New capadatos.samm_datos.equ_trazabilidad(p_int_id, p_int_idUsuario)
            Case "gas_detalleGasto"
                v_objt_rsp = New capadatos.samm_datos.gas_detalleGasto(p_int_id, p_int_idUsuario)
            ' The "gas_" group includes a dotted label as well: "gas_documento.ot_detalleGasto"
            ' maps to gas_documento_ot_detalleGasto.
            Case "gas_documento.ot_detalleGasto"
                v_objt_rsp = New capadatos.samm_datos.gas_documento_ot_detalleGasto(p_int_id, p_int_idUsuario)
            Case "gas_gasto"
                v_objt_rsp = New capadatos.samm_datos.gas_gasto(p_int_id, p_int_idUsuario)
            Case "gas_tipoGasto"
                v_objt_rsp = New capadatos.samm_datos.gas_tipoGasto(p_int_id, p_int_idUsuario)
            Case "gen_accesosSamm"
                v_objt_rsp = New capadatos.samm_datos.gen_accesosSamm(p_int_id, p_int_idUsuario)
            Case "gen_archivo"
                v_objt_rsp = New capadatos.samm_datos.gen_archivo(p_int_id, p_int_idUsuario)
            Case "gen_bodega"
                v_objt_rsp = New capadatos.samm_datos.gen_bodega(p_int_id, p_int_idUsuario)
            Case "gen_config"
                v_objt_rsp = New capadatos.samm_datos.gen_config(p_int_id, p_int_idUsuario)
            Case "gen_diaFestivo"
                v_objt_rsp = New capadatos.samm_datos.gen_diaFestivo(p_int_id, p_int_idUsuario)
            Case "gen_empresa"
                v_objt_rsp = New capadatos.samm_datos.gen_empresa(p_int_id, p_int_idUsuario)
            Case "gen_envioCorreo"
                v_objt_rsp = New capadatos.samm_datos.gen_envioCorreo(p_int_id, p_int_idUsuario)
            Case "gen_familia"
                v_objt_rsp = New capadatos.samm_datos.gen_familia(p_int_id, p_int_idUsuario)
            Case "gen_impuesto"
                v_objt_rsp = New capadatos.samm_datos.gen_impuesto(p_int_id, p_int_idUsuario)
            Case "gen_moneda"
                v_objt_rsp = New capadatos.samm_datos.gen_moneda(p_int_id, p_int_idUsuario)
            Case "gen_presupuestoEmpresa"
                v_objt_rsp = New capadatos.samm_datos.gen_presupuestoEmpresa(p_int_id, p_int_idUsuario)
            Case "gen_tipoServicio"
                v_objt_rsp = New capadatos.samm_datos.gen_tipoServicio(p_int_id, p_int_idUsuario)
            Case "gen_unidad"
                v_objt_rsp = New capadatos.samm_datos.gen_unidad(p_int_id, p_int_idUsuario)
            Case "gen_zona"
                v_objt_rsp = New capadatos.samm_datos.gen_zona(p_int_id, p_int_idUsuario)
            Case "gui_ayuda"
                v_objt_rsp = New capadatos.samm_datos.gui_ayuda(p_int_id, p_int_idUsuario)
            Case "gui_bloqueHome"
                v_objt_rsp = New capadatos.samm_datos.gui_bloqueHome(p_int_id, p_int_idUsuario)
            Case "gui_campoTexto"
                v_objt_rsp = New capadatos.samm_datos.gui_campoTexto(p_int_id, p_int_idUsuario)
            Case "gui_detalleBloqueHome"
                v_objt_rsp = New capadatos.samm_datos.gui_detalleBloqueHome(p_int_id, p_int_idUsuario)
            Case "gui_funcionalidad"
                v_objt_rsp = New capadatos.samm_datos.gui_funcionalidad(p_int_id, p_int_idUsuario)
            Case "gui_textoDefecto"
                v_objt_rsp = New capadatos.samm_datos.gui_textoDefecto(p_int_id, p_int_idUsuario)
            Case "gui_tipoFuncionalidad"
                v_objt_rsp = New capadatos.samm_datos.gui_tipoFuncionalidad(p_int_id, p_int_idUsuario)
            Case "lic_catalogo_parametro"
                v_objt_rsp = New capadatos.samm_datos.lic_catalogo_parametro(p_int_id, p_int_idUsuario)
            Case "lic_licencia"
                v_objt_rsp = New capadatos.samm_datos.lic_licencia(p_int_id, p_int_idUsuario)
            Case "lic_licencia_parametro"
                v_objt_rsp = New capadatos.samm_datos.lic_licencia_parametro(p_int_id, p_int_idUsuario)
            Case "lic_parametro"
                v_objt_rsp = New capadatos.samm_datos.lic_parametro(p_int_id, p_int_idUsuario)
            Case "ort_departamentoSolicitud"
                v_objt_rsp = New capadatos.samm_datos.ort_departamentoSolicitud(p_int_id, p_int_idUsuario)
            Case "ort_motivoCancelacion"
                v_objt_rsp = New capadatos.samm_datos.ort_motivoCancelacion(p_int_id, p_int_idUsuario)
            Case "ort_programacion"
                v_objt_rsp = New capadatos.samm_datos.ort_programacion(p_int_id, p_int_idUsuario)
            Case "ort_reporteTecnico"
                v_objt_rsp = New capadatos.samm_datos.ort_reporteTecnico(p_int_id, p_int_idUsuario)
            Case "ort_reporteTecnico_falla"
                v_objt_rsp = New capadatos.samm_datos.ort_reporteTecnico_falla(p_int_id, p_int_idUsuario)
            Case "ort_tipoProgramacion"
                v_objt_rsp = New capadatos.samm_datos.ort_tipoProgramacion(p_int_id, p_int_idUsuario)
            Case "ort_vale"
                v_objt_rsp = New capadatos.samm_datos.ort_vale(p_int_id, p_int_idUsuario)
            Case "rep_campoReporte"
                v_objt_rsp = New capadatos.samm_datos.rep_campoReporte(p_int_id, p_int_idUsuario)
            Case "rep_categoria"
                v_objt_rsp = New capadatos.samm_datos.rep_categoria(p_int_id, p_int_idUsuario)
            Case "rep_indicador"
                v_objt_rsp = New capadatos.samm_datos.rep_indicador(p_int_id, p_int_idUsuario)
            Case "rep_opcionReporte"
                v_objt_rsp = New capadatos.samm_datos.rep_opcionReporte(p_int_id, p_int_idUsuario)
            Case "rep_origenDato"
                v_objt_rsp = New capadatos.samm_datos.rep_origenDato(p_int_id, p_int_idUsuario)
            Case "rep_reporte"
                v_objt_rsp = New capadatos.samm_datos.rep_reporte(p_int_id, p_int_idUsuario)
            Case "rep_reporte_categoria"
                v_objt_rsp = New capadatos.samm_datos.rep_reporte_categoria(p_int_id, p_int_idUsuario)
            Case "rep_tipoCampoReporte"
                v_objt_rsp = New capadatos.samm_datos.rep_tipoCampoReporte(p_int_id, p_int_idUsuario)
            Case "seg_cargo"
                v_objt_rsp = New capadatos.samm_datos.seg_cargo(p_int_id, p_int_idUsuario)
            Case "seg_cargo_envioCorreo"
                v_objt_rsp = New capadatos.samm_datos.seg_cargo_envioCorreo(p_int_id, p_int_idUsuario)
            Case "seg_grupo"
                v_objt_rsp = New capadatos.samm_datos.seg_grupo(p_int_id, p_int_idUsuario)
            Case "seg_perfil"
                v_objt_rsp = New capadatos.samm_datos.seg_perfil(p_int_id, p_int_idUsuario)
            Case "seg_perfil_bloqueHome"
                v_objt_rsp = New capadatos.samm_datos.seg_perfil_bloqueHome(p_int_id, p_int_idUsuario)
            Case "seg_perfil_funcionalidad"
                v_objt_rsp = New capadatos.samm_datos.seg_perfil_funcionalidad(p_int_id, p_int_idUsuario)
            Case "seg_sesion"
                v_objt_rsp = New capadatos.samm_datos.seg_sesion(p_int_id, p_int_idUsuario)
            Case "seg_usuario"
                v_objt_rsp = New capadatos.samm_datos.seg_usuario(p_int_id, p_int_idUsuario)
            Case "seg_usuario_catalogo.equipo"
                v_objt_rsp = New capadatos.samm_datos.seg_usuario_catalogo_equipo(p_int_id, p_int_idUsuario)
            Case "ter_contacto"
                v_objt_rsp = New capadatos.samm_datos.ter_contacto(p_int_id, p_int_idUsuario)
            Case "ter_contacto_sucursal"
                v_objt_rsp = New capadatos.samm_datos.ter_contacto_sucursal(p_int_id, p_int_idUsuario)
            Case "ter_estadoTercero"
                v_objt_rsp = New capadatos.samm_datos.ter_estadoTercero(p_int_id, p_int_idUsuario)
            Case "ter_naturalezaTercero"
                v_objt_rsp = New capadatos.samm_datos.ter_naturalezaTercero(p_int_id, p_int_idUsuario)
            Case "ter_sucursal"
                v_objt_rsp = New capadatos.samm_datos.ter_sucursal(p_int_id, p_int_idUsuario)
            Case "ter_sucursal_usuario"
                v_objt_rsp = New capadatos.samm_datos.ter_sucursal_usuario(p_int_id, p_int_idUsuario)
            Case "ter_tercero"
                v_objt_rsp = New capadatos.samm_datos.ter_tercero(p_int_id, p_int_idUsuario)
            Case "ter_tercero_usuario"
                v_objt_rsp = New capadatos.samm_datos.ter_tercero_usuario(p_int_id, p_int_idUsuario)
            ' From here on the labels are not in alphabetical order. That does not affect
            ' matching, but a label added anywhere is reached only if no earlier Case carries the
            ' same text.
            Case "dis_estadoEvento"
                v_objt_rsp = New capadatos.samm_datos.dis_estadoEvento(p_int_id, p_int_idUsuario)
            Case "dis_evento_estadoEvento"
                v_objt_rsp = New capadatos.samm_datos.dis_evento_estadoEvento(p_int_id, p_int_idUsuario)
            Case "tax_nivelTax"
                v_objt_rsp = New capadatos.samm_datos.tax_nivelTax(p_int_id, p_int_idUsuario)
            Case "tax_objetoTax"
                v_objt_rsp = New capadatos.samm_datos.tax_objetoTax(p_int_id, p_int_idUsuario)
            Case "cat_dimension"
                v_objt_rsp = New capadatos.samm_datos.cat_dimension(p_int_id, p_int_idUsuario)
            Case "cat_posicion"
                v_objt_rsp = New capadatos.samm_datos.cat_posicion(p_int_id, p_int_idUsuario)
            Case "ter_sector"
                v_objt_rsp = New capadatos.samm_datos.ter_sector(p_int_id, p_int_idUsuario)
            Case "ter_tercero_sector"
                v_objt_rsp = New capadatos.samm_datos.ter_tercero_sector(p_int_id, p_int_idUsuario)
            Case "doc_documento.alquiler"
                v_objt_rsp = New capadatos.samm_datos.doc_documento_alquiler(p_int_id, p_int_idUsuario)
            Case "gen_localizacion"
                v_objt_rsp = New capadatos.samm_datos.gen_localizacion(p_int_id, p_int_idUsuario)
            Case "ter_cargoContacto"
                v_objt_rsp = New capadatos.samm_datos.ter_cargoContacto(p_int_id, p_int_idUsuario)
            Case "gen_registroEnvio"
                v_objt_rsp = New capadatos.samm_datos.gen_registroEnvio(p_int_id, p_int_idUsuario)
            Case "gen_detalleRegistroEnvio"
                v_objt_rsp = New capadatos.samm_datos.gen_detalleRegistroEnvio(p_int_id, p_int_idUsuario)
        End Select

        ' Names outside the list return Nothing rather than an error. Exceptions from a
        ' constructor are not caught and reach the client as a SOAP fault.
        Return v_objt_rsp

    End Function


    ''' <summary>
    ''' The table name goes to samm_logica unchanged. Unlike the reflection paths, this method does
    ''' not replace dots with underscores.
    ''' </summary>
    <WebMethod()>
    Public Function f_dtt_consultarColumnas(ByVal p_str_nombreTabla As String) As DataTable
        Dim v_dtt_cols As DataTable
        v_dtt_cols = samm_logica.Aplicacion.f_dtt_columnas(p_str_nombreTabla)
        Return v_dtt_cols
    End Function


    ''' <summary>
    ''' Returns the table list from the data layer, passing TriState.UseDefault as given.
    ''' </summary>
    <WebMethod()>
    Public Function f_dtt_consultarTablas() As DataTable
        Dim v_dtt_tablas As DataTable

        v_dtt_tablas = capadatos.samm_datos.tablas.f_dtt_tablas(TriState.UseDefault)

        Return v_dtt_tablas

    End Function


    ''' <summary>
    ''' Web entry point for f_int_buscarValor. It returns the id of the single matching row, -1 when
    ''' nothing matched, the field name was rejected or the table class was not found, and -2 when
    ''' more than one row matched.
    ''' </summary>
    <WebMethod()>
    Public Function f_int_buscarValores(ByVal p_str_campoBusqueda As String,
                                       ByVal p_str_valorCampoBusqueda As String,
                                       ByVal p_str_tabla As String) As Integer

        Return f_int_buscarValor(p_str_campoBusqueda, p_str_valorCampoBusqueda, p_str_tabla)

    End Function

    ''' <summary>
    ''' Works like f_dtt_consultar, with three differences: it builds an equality filter from a
    ''' field and a value, asks only for the "id" column, and catches failures of the data call.
    ''' Callers compare the result with -1 and -2 before treating it as an id.
    ''' </summary>
    Public Function f_int_buscarValor(ByVal p_str_campoBusqueda As String,
                                       ByVal p_str_valorCampoBusqueda As String,
                                       ByVal p_str_tabla As String) As Integer

        ' The single default of -1 covers three outcomes: a rejected field name, an unknown table
        ' class and zero matching rows.
        Dim v_int_rsp As Integer = -1
        Dim v_dtt_dato As DataTable = Nothing
        ' The field name must be one or more letters, digits, underscores, dots or square
        ' brackets. For example "[codigo]" or "t.codigo" pass, but "codigo = 1" fails on its
        ' spaces and "=" and returns -1 without any query. The value being searched is not subject
        ' to this test.
        If p_str_campoBusqueda Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(p_str_campoBusqueda, "^[A-Za-z0-9_.\[\]]+$") Then
            Return v_int_rsp
        End If

        ' The table name must not be Nothing, because Replace runs on it before the Try block, so
        ' that failure is not wrapped with the method prefix. The type is searched for in the
        ' assembly that holds cat_atributo.
        Dim v_type_table As Type = Reflection.Assembly.GetAssembly(GetType(capadatos.samm_datos.cat_atributo)).GetType("capadatos.samm_datos." & p_str_tabla.Replace(".", "_"))

        If v_type_table IsNot Nothing Then
            ' The same method-naming rule applies as in f_dtt_consultar. Here a missing or
            ' overloaded method fails inside the Try and is rethrown with the method prefix.
            Dim v_method_casting As Reflection.MethodInfo = v_type_table.GetMethod("f_dtt" & samm_logica.Miscelanea.f_str_plural(p_str_tabla.Replace(".", "_")))
            ' With field "codigo" and value "12'A" the filter becomes "codigo='12''A'". Doubling
            ' each single quote keeps an apostrophe in the value from closing the quoted literal.
            ' The third argument limits the columns to "id", and "01" is passed through as given.
            Dim v_objt_parametros As Object = New String() {p_str_campoBusqueda & "='" & Replace(p_str_valorCampoBusqueda, "'", "''") & "'", "", "id", "01"}
            Try
                ' A failure in the data method reaches the Catch as a TargetInvocationException,
                ' because the call goes through reflection.
                v_dtt_dato = v_method_casting.Invoke(Nothing, v_objt_parametros)
                If v_dtt_dato IsNot Nothing Then
                    ' Exactly one row yields its id. Zero rows leave -1, and two or more yield -2,
                    ' so a non-unique field never returns an arbitrary match.
                    If v_dtt_dato.Rows.Count = 1 Then
                        ' The result must contain a column named "id". CInt throws on a DBNull id
                        ' and rounds a fractional one. Either exception is caught below and
                        ' rethrown with the method prefix.
                        v_int_rsp = CInt(v_dtt_dato.Rows(0)("id"))
                    ElseIf v_dtt_dato.Rows.Count > 1 Then
                        'Demasiados registros encontrados
                        v_int_rsp = -2
                    End If
                End If
            Catch ex As Exception
                ' Because Invoke wraps errors from the data method in TargetInvocationException,
                ' ex.Message is that wrapper's generic text, and the real cause sits in
                ' InnerException. The new exception carries only the message string with the
                ' method name in front. It does not attach ex as its inner exception, so the
                ' original stack trace and inner details are not passed on.
                Throw New Exception("f_int_buscarValor:" & ex.Message)
            End Try
        End If

        ' Either the single id, -1 or -2 comes back here. Exceptions leave the method through the
        ' rethrow instead of being turned into a code.
        Return v_int_rsp

    End Function
End Class
