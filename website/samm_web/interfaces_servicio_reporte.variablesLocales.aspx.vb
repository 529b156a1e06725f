' Keeps page state between postbacks by backing each property of this partial page class with a
' ViewState entry whose key is the property's own name. Setting a property stores the value in
' ViewState, which ASP.NET serializes into the rendered page and restores on the next postback.
' Other parts of the class can then read the value back after a round trip. Values are kept per
' page instance and per user, not shared. Only changes made before ViewState is saved during
' rendering survive into the next request.
Imports capadatos
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samm_logica
Imports samm_logica.interfaces_servicio_reporte

Imports Newtonsoft.Json
Imports System.Web
Imports System.DateTime
Imports System.Security.Cryptography

Namespace samm_web
Partial Public Class interfaces_servicio_reporte
    Inherits FormularioASPX

#Region "Variables Locales"

    ''' <summary>
    ''' A key that was never set reads back as Nothing, which the implicit conversion turns into
    ''' False, so every Boolean property here starts as False on the first request.
    ''' </summary>
    Private Property a_bol_esproveedor As Boolean
        Get
            Return ViewState("a_bol_esproveedor")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_esproveedor") = value
        End Set
    End Property
    Private Property a_bol_mostrarLista As Boolean
        Get
            Return ViewState("a_bol_mostrarLista")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_mostrarLista") = value
        End Set
    End Property
    ''' <summary>
    ''' The whole DataTable, every row included, is serialized into the page on each round trip.
    ''' Within one request the getter returns the table last assigned, so editing its rows before
    ''' rendering changes what gets saved.
    ''' </summary>
    Private Property a_dtt_tecnicos As DataTable
        Get
            Return ViewState("a_dtt_tecnicos")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_tecnicos") = value
        End Set
    End Property

    Private Property a_dtt_tareas As DataTable
        Get
            Return ViewState("a_dtt_tareas")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_tareas") = value
        End Set
    End Property

    Private Property a_dtt_lChequeo As DataTable
        Get
            Return ViewState("a_dtt_lChequeo")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_lChequeo") = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as a plain Array, so readers must cast the elements themselves. The elements must be
    ''' serializable for ViewState to persist them.
    ''' </summary>
    Private Property a_arr_txtDefecto As Array
        Get
            Return ViewState("a_arr_txtDefecto")
        End Get
        Set(ByVal value As Array)
            ViewState("a_arr_txtDefecto") = value
        End Set
    End Property
    Private Property a_arr_txtDefectoRec As Array
        Get
            Return ViewState("a_arr_txtDefectoRec")
        End Get
        Set(ByVal value As Array)
            ViewState("a_arr_txtDefectoRec") = value
        End Set
    End Property
    Private Property a_arr_txtDefectoCom As Array
        Get
            Return ViewState("a_arr_txtDefectoCom")
        End Get
        Set(ByVal value As Array)
            ViewState("a_arr_txtDefectoCom") = value
        End Set
    End Property

    Private Property a_dtt_actividades As DataTable
        Get
            Return ViewState("a_dtt_actividades")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_actividades") = value
        End Set
    End Property

    Private Property a_dtt_catalogoSug As DataTable
        Get
            Return ViewState("a_dtt_catalogoSug")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_catalogoSug") = value
        End Set
    End Property

    ''' <summary>
    ''' Public, unlike most of these properties, so code outside this class can read or set it. It
    ''' is persisted in exactly the same way.
    ''' </summary>
    Public Property a_bol_verResultados As Boolean
        Get
            Return ViewState("a_bol_verResultados")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_verResultados") = value
        End Set
    End Property

    Public Property a_bol_creaEvaluacion As Boolean
        Get
            Return ViewState("a_bol_creaEvaluacion")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_creaEvaluacion") = value
        End Set
    End Property

    ''' <summary>
    ''' An unset key reads back as Nothing, which converts to 0 for Integer properties, so code
    ''' cannot tell an unset count from a real zero.
    ''' </summary>
    Private Property a_int_cantidadReg As Integer
        Get
            Return ViewState("a_int_cantidadReg")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_cantidadReg") = value
        End Set
    End Property

    ''' <summary>
    ''' Every property needs its own key string, because two properties sharing a key would
    ''' overwrite each other's stored value.
    ''' </summary>
    Private Property a_int_id_reporte As Integer
        Get
            Return ViewState("a_int_id_reporte")
        End Get
        Set(ByVal value As Integer)
            ViewState("a_int_id_reporte") = value
        End Set
    End Property
    Private Property a_dtt_tiempos As DataTable
        Get
            Return ViewState("a_dtt_tiempos")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_tiempos") = value
        End Set
    End Property
    Private Property a_bol_puedeeditar As Boolean
        Get
            Return ViewState("a_bol_puedeeditar")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_puedeeditar") = value
        End Set
    End Property
    Private Property a_dtt_gastos As DataTable
        Get
            Return ViewState("a_dtt_gastos")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_gastos") = value
        End Set
    End Property
    Private Property a_bol_noexisteChequeo As Boolean
        Get
            Return ViewState("a_bol_noexisteChequeo")
        End Get
        Set(ByVal value As Boolean)
            ViewState("a_bol_noexisteChequeo") = value
        End Set
    End Property
    ''' <summary>
    ''' Like the other DataTable properties, this returns Nothing until it is first assigned, so
    ''' reading its Rows before then would throw.
    ''' </summary>
    Private Property a_dtt_fallas As DataTable
        Get
            Return ViewState("a_dtt_fallas")
        End Get
        Set(ByVal value As DataTable)
            ViewState("a_dtt_fallas") = value
        End Set
    End Property
#End Region
End Class
End Namespace
