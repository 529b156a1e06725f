Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports capadatos
Imports Newtonsoft.Json
Imports System.Web
Imports System.Security.Cryptography
Imports samm_logica
Imports System.Data
Imports System.Data.Common
Imports System.Linq
Imports System.Data.OleDb
Imports OfficeOpenXml
Imports samcore
Imports System.Web.Script.Services
Imports Microsoft.Practices.EnterpriseLibrary.Data

Partial Public Class docsSamm
    Inherits System.Web.Services.WebService

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dtc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarCamposEntrada(ByVal p_dtc As DataColumnCollection) As String
        Dim r_str_mensaje As String = ""
        Dim r_str_cadenaComparar As String = "prioridadDocumento,tercero_cliente,asunto"
        Dim r_bol_require As Boolean = True
        Dim arrStr As String() = r_str_cadenaComparar.Split(",")

        For Each arrValor In arrStr
            For Each _dc_column As DataColumn In p_dtc
                If _dc_column.ColumnName.Contains(arrValor) = False Then
                    r_bol_require = False
                Else
                    r_bol_require = True
                    Exit For
                End If
            Next

            If r_bol_require = False Then
                r_str_mensaje = r_str_mensaje & "," & arrValor
            End If
            r_bol_require = True

        Next


        If r_str_mensaje <> "" Then
            r_str_mensaje = "faltaDatos: " & r_str_mensaje.Remove(0, 1)
        End If

        Return r_str_mensaje
    End Function

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dtc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarCamposSalida(ByVal p_dtc As DataColumnCollection) As String
        Dim r_str_mensaje As String = ""
        Dim r_str_cadenaComparar As String = "subtipoDocumento,prioridadDocumento,tercero_cliente,asunto"
        Dim r_bol_require As Boolean = True
        Dim arrStr As String() = r_str_cadenaComparar.Split(",")

        For Each arrValor In arrStr
            For Each _dc_column As DataColumn In p_dtc
                If _dc_column.ColumnName.Contains(arrValor) = False Then
                    r_bol_require = False
                Else
                    r_bol_require = True
                    Exit For
                End If
            Next

            If r_bol_require = False Then
                r_str_mensaje = r_str_mensaje & "," & arrValor
            End If
            r_bol_require = True

        Next


        If r_str_mensaje <> "" Then
            r_str_mensaje = "faltaDatos: " & r_str_mensaje.Remove(0, 1)
        End If

        Return r_str_mensaje
    End Function

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dtc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarCamposRequisicion(ByVal p_dtc As DataColumnCollection) As String
        Dim r_str_mensaje As String = ""
        Dim r_str_cadenaComparar As String = "prefijo,prioridadDocumento,tercero_cliente,documento"
        Dim r_bol_require As Boolean = True
        Dim arrStr As String() = r_str_cadenaComparar.Split(",")

        For Each arrValor In arrStr
            For Each _dc_column As DataColumn In p_dtc
                If _dc_column.ColumnName.Contains(arrValor) = False Then
                    r_bol_require = False
                Else
                    r_bol_require = True
                    Exit For
                End If
            Next

            If r_bol_require = False Then
                r_str_mensaje = r_str_mensaje & "," & arrValor
            End If
            r_bol_require = True

        Next


        If r_str_mensaje <> "" Then
            r_str_mensaje = "faltaDatos: " & r_str_mensaje.Remove(0, 1)
        End If

        Return r_str_mensaje
    End Function

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dtc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarcamposAtributo(ByVal p_dtc As DataColumnCollection) As String
        Dim r_str_mensaje As String = ""
        Dim r_str_cadenaComparar As String = "documentoAtributo,id_atributo"
        Dim r_bol_require As Boolean = True
        Dim arrStr As String() = r_str_cadenaComparar.Split(",")

        For Each arrValor In arrStr
            For Each _dc_column As DataColumn In p_dtc
                If _dc_column.ColumnName.Contains(arrValor) = False Then
                    r_bol_require = False
                Else
                    r_bol_require = True
                    Exit For
                End If
            Next

            If r_bol_require = False Then
                r_str_mensaje = r_str_mensaje & "," & arrValor
            End If
            r_bol_require = True

        Next


        If r_str_mensaje <> "" Then
            r_str_mensaje = "faltaDatos: " & r_str_mensaje.Remove(0, 1)
        End If

        Return r_str_mensaje
    End Function

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dtc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarCamposAlquiler(ByVal p_dtc As DataColumnCollection) As String
        Dim r_str_mensaje As String = ""
        Dim r_str_cadenaComparar As String = "tercero_cliente,documento"
        Dim r_bol_require As Boolean = True
        Dim arrStr As String() = r_str_cadenaComparar.Split(",")

        For Each arrValor In arrStr
            For Each _dc_column As DataColumn In p_dtc
                If _dc_column.ColumnName.Contains(arrValor) = False Then
                    r_bol_require = False
                Else
                    r_bol_require = True
                    Exit For
                End If
            Next

            If r_bol_require = False Then
                r_str_mensaje = r_str_mensaje & "," & arrValor
            End If
            r_bol_require = True

        Next


        If r_str_mensaje <> "" Then
            r_str_mensaje = "faltaDatos: " & r_str_mensaje.Remove(0, 1)
        End If

        Return r_str_mensaje
    End Function

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios que puedes estar vacios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dtr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarCamposVaciosSolicitud(ByVal p_dtr As DataRow) As String
        Dim r_str_mensaje As String = ""
        If p_dtr("motivoServicio") = "" Then
            r_str_mensaje = "motivoServicio vacio"
        ElseIf p_dtr("prioridadDocumento") = "" Then
            r_str_mensaje = "prioridadDocumento vacio"
        ElseIf p_dtr("tercero_cliente") = "" Then
            r_str_mensaje = "tercero_cliente vacio"
        ElseIf p_dtr("sucursal") = "" Then
            r_str_mensaje = "sucursal vacio"
        ElseIf p_dtr("departamentoSolicitud") = "" Then
            r_str_mensaje = "departamentoSolicitud vacio"
        ElseIf p_dtr("solicitante") = "" Then
            r_str_mensaje = "solicitante vacio"
        ElseIf p_dtr("medioSolicitud") = "" Then
            r_str_mensaje = "medioSolicitud vacio"
        ElseIf p_dtr("subtipoSolicitud") = "" Then
            r_str_mensaje = "subtipoSolicitud vacio"
        Else
            r_str_mensaje = ""
        End If
        Return r_str_mensaje
    End Function

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios que puedes estar vacios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dtr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarCamposVaciosCotizacion(ByVal p_dtr As DataRow) As String
        Dim r_str_mensaje As String = ""
        If p_dtr("subtipoDocumento") = "" Then
            r_str_mensaje = "subtipoDocumento vacio"
        ElseIf p_dtr("prioridadDocumento") = "" Then
            r_str_mensaje = "prioridadDocumento vacio"
        ElseIf p_dtr("tercero_cliente") = "" Then
            r_str_mensaje = "tercero_cliente vacio"
        ElseIf p_dtr("documento") = "" Then
            r_str_mensaje = "documento vacio"
        ElseIf p_dtr("moneda") = "" Then
            r_str_mensaje = "moneda vacio"
        Else
            r_str_mensaje = ""
        End If
        Return r_str_mensaje
    End Function

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios que puedes estar vacios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dtr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarCamposVaciosOT(ByVal p_dtr As DataRow) As String
        Dim r_str_mensaje As String = ""
        If p_dtr("subtipoDocumento") = "" Then
            r_str_mensaje = "subtipoDocumento vacio"
        ElseIf p_dtr("prioridadDocumento") = "" Then
            r_str_mensaje = "prioridadDocumento vacio"
        ElseIf p_dtr("tercero_cliente") = "" Then
            r_str_mensaje = "tercero_cliente vacio"
        ElseIf p_dtr("motivoServicio") = "" Then
            r_str_mensaje = "motivoServicio vacio"
        Else
            r_str_mensaje = ""
        End If
        Return r_str_mensaje
    End Function

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios que puedes estar vacios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dtr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarCamposVaciosEntrada(ByVal p_dtr As DataRow) As String
        Dim r_str_mensaje As String = ""
        If p_dtr("subtipoDocumento") = "" Then
            r_str_mensaje = "subtipoDocumento vacio"
        ElseIf p_dtr("prioridadDocumento") = "" Then
            r_str_mensaje = "prioridadDocumento vacio"
        ElseIf p_dtr("tercero_cliente") = "" Then
            r_str_mensaje = "tercero_cliente vacio"
        ElseIf p_dtr("asunto") = "" Then
            r_str_mensaje = "asunto vacio"
        Else
            r_str_mensaje = ""
        End If
        Return r_str_mensaje
    End Function

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios que puedes estar vacios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dtr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarCamposVaciosSalida(ByVal p_dtr As DataRow) As String
        Dim r_str_mensaje As String = ""
        If p_dtr("subtipoDocumento") = "" Then
            r_str_mensaje = "subtipoDocumento vacio"
        ElseIf p_dtr("prioridadDocumento") = "" Then
            r_str_mensaje = "prioridadDocumento vacio"
        ElseIf p_dtr("tercero_cliente") = "" Then
            r_str_mensaje = "tercero_cliente vacio"
        ElseIf p_dtr("asunto") = "" Then
            r_str_mensaje = "asunto vacio"
        Else
            r_str_mensaje = ""
        End If
        Return r_str_mensaje
    End Function

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios que puedes estar vacios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dtr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarCamposVaciosAlquiler(ByVal p_dtr As DataRow) As String
        Dim r_str_mensaje As String = ""
        If p_dtr("subtipoDocumento") = "" Then
            r_str_mensaje = "subtipoDocumento vacio"
        ElseIf p_dtr("prioridadDocumento") = "" Then
            r_str_mensaje = "prioridadDocumento vacio"
        ElseIf p_dtr("tercero_cliente") = "" Then
            r_str_mensaje = "tercero_cliente vacio"
        ElseIf p_dtr("documento") = "" Then
            r_str_mensaje = "documento vacio"
        Else
            r_str_mensaje = ""
        End If
        Return r_str_mensaje
    End Function

    '******************************************************************
    ''' <summary>
    ''' Funcion que valida si los campos obligatorios que puedes estar vacios en la creacion de solicitudes
    ''' </summary>
    ''' <param name="p_dt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Function f_Str_validarCamposVaciosAtributo(ByVal p_dt As DataTable) As String
        Dim r_str_mensaje As String = ""
        For Each dr As DataRow In p_dt.Rows
            If dr.Item("documentoAtributo") = "" Then
                r_str_mensaje = "documentoAtributo vacio"
                Exit For
            ElseIf dr.Item("id_atributo") = "" Then
                r_str_mensaje = "id_atributo vacio"
                Exit For
            End If
        Next
        Return r_str_mensaje
    End Function

#Region "crearSolicitud"

    '******************************************************************
    ''' <summary>
    ''' Funcion para crear solicitudes por parte de CRM
    ''' </summary>
    ''' <param name="p_dts"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    '******************************************************************
    Public Function crearSolicitud(ByVal p_dts As DataSet) As String

        Dim r_str_mensaje As String = ""

        For Each _dr_solicitud As DataRow In p_dts.Tables(0).Rows

            If p_dts.Tables(m_enu_tabla.doc_itemDocumento.ToString) IsNot Nothing Then
                r_str_mensaje = f_Str_validarcamposDetalleDocumento(p_dts.Tables(m_enu_tabla.doc_itemDocumento.ToString))
            End If
            r_str_mensaje = f_Str_validarcamposSolicitud(p_dts.Tables(0).Columns)

            If r_str_mensaje = "" Then
                If _dr_solicitud.Table.Columns.Contains("subtipoSolicitud") = False And _dr_solicitud.Table.Columns.Contains("subtipoDocumento") = True Then
                    r_str_mensaje = ""
                ElseIf _dr_solicitud.Table.Columns.Contains("subtipoSolicitud") = True And _dr_solicitud.Table.Columns.Contains("subtipoDocumento") = False Then
                    r_str_mensaje = ""
                ElseIf _dr_solicitud.Table.Columns.Contains("subtipoSolicitud") = False And _dr_solicitud.Table.Columns.Contains("subtipoDocumento") = False Then
                    r_str_mensaje = "faltaDatos: subtipoDocumento"
                End If
            End If

            If r_str_mensaje = "" AndAlso _dr_solicitud Is p_dts.Tables(0).Rows(p_dts.Tables(0).Rows.Count - 1) Then
                r_str_mensaje = f_str_crearSolicitud(p_dts)
            End If
        Next

        Return r_str_mensaje
    End Function

#End Region


#Region "constantes"

    ''' <summary>
    ''' enumeracion de tablas m_enu_tabla
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum m_enu_tabla
        doc_documento_solicitud
        doc_documento_cotizacion
        doc_documento_ot
        doc_documentoAtributo
        doc_documento_entrada
        doc_documento_requisicion
        doc_documento_alquiler
        doc_documento_salida
        doc_itemDocumento
        cambioEstado
        usuario
    End Enum

#End Region

End Class

<System.Web.Services.WebService(Namespace:="http://tempuri.org/")>
<System.Web.Services.WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)>
Public Class elementosParaConsultar
    Inherits System.Web.Services.WebService
    <WebMethod()>
    Public Function consultarElementos() As String
        Dim _er As New System.Configuration.AppSettingsReader
        Dim _ds As New DataSet
        Dim _codigo As New DataTable
        Dim _dt_elementos As New DataTable
        Dim _str_DBReplica As String = CStr(_er.GetValue("DBReplica", GetType(String)))
        Dim _db As Database = DatabaseFactory.CreateDatabase("samm2008")
        Dim _dc_consultarelementos As DbCommand = _db.GetSqlStringCommand("Select [codigoInventario] FROM " & _str_DBReplica & ".dbo.[doc_itemdocumento] where Enviar='True'")
        _dc_consultarelementos.CommandType = CommandType.Text
        Try
            _ds = _db.ExecuteDataSet(_dc_consultarelementos)
            _ds.Tables(0).TableName = "cat_catalogo"
            _codigo = _ds.Tables(0)
        Catch ex As Exception
            Throw New Exception("replica-itemDoc" & ex.Message)
        End Try
        Try
            _db.ExecuteNonQuery(CommandType.Text, "UPDATE " & _str_DBReplica & ".dbo.doc_itemdocumento set Enviar='False'")
        Catch ex As Exception
            Throw New Exception("replicaUPT-itemDoc" & ex.Message)
        End Try
        _dt_elementos = _codigo
        Return _dt_elementos.DataSet.GetXml()

    End Function

End Class
