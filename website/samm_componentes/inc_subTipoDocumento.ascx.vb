' Lists the subtypes of one document type in a grid and opens configuration popups for the
' selected subtype. s_enlazar loads the grid for the record id and disables the row-dependent
' buttons; picking a row in gri_subTipo enables them again and points the edit button at the
' chosen id. Each popup button fills the hosting page's shared popup object with a control path,
' the selected id as parameter and a title, then makes it visible. GridViewMetaColumnGenerator
' builds bound columns from a DataTable, keeping only the listed column names and placing the
' grid's declared columns ahead of them.
Imports capadatos
Imports System.Data
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports website.samm_web.FormularioASPX

Imports AjaxControlToolkit
Imports System.Drawing
Imports System.Linq

Imports System.Drawing.Design
Imports website.samm_controles

Namespace samm_componentes
Partial Class controles_doc_inc_subTipoDocumento
    Inherits Componente

#Region "Eventos_de_los_controles"

    ''' <summary>
    ''' Edit is enabled only when f_bln_validarPermiso allows 'editar', while the other four buttons
    ''' are enabled with no check; the edit script opens the subtype form with the selected id and
    ''' returns false so no postback happens.
    ''' </summary>
    Protected Sub gri_estados_Seleccionar(ByVal sender As Object, ByVal e As EventArgs) Handles gri_subTipo.Seleccionar
        Me.bti_editar.Enabled = Me.f_bln_validarPermiso("doc_subtipoDocumento", "editar", True)
        Me.bti_editar.OnClientClick = "popup_ventanaNuevo('doc_subtipoDocumento','','','','&id=" & Me.gri_subTipo.a_int_valorSeleccionado & "');return false;"
        Me.bti_estados.Enabled = True
        Me.bti_listaAtributos.Enabled = True
        Me.bti_mostrarSub.Enabled = True
        Me.bti_prioridad.Enabled = True
    End Sub

    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click
        ' Rebinding with the current id also clears the selection and disables the row-dependent
        ' buttons again.
        Me.s_enlazar(Me.a_int_idRegistro)

    End Sub

    Protected Sub bti_mostrarSub_Click(sender As Object, e As ImageClickEventArgs) Handles bti_mostrarSub.Click
        ' The popup belongs to the hosting page, so CType throws unless this control sits on a
        ' FormularioASPX page.
        Me.a_obj_pop = CType(Me.Page, samm_web.FormularioASPX).popup
        Dim popup As samm_controles.popup = Me.a_obj_pop

        With popup
            .a_str_control = "doc/pop_configSubtipos.ascx"
            .a_bol_mostrarSAMM = True
            .a_str_parametro = CStr(Me.gri_subTipo.a_int_valorSeleccionado)
            .a_str_titulo = " "
            .a_bol_visible = True

        End With

    End Sub

    Protected Sub bti_estados_Click(sender As Object, e As ImageClickEventArgs) Handles bti_estados.Click
        Me.a_obj_pop = CType(Me.Page, samm_web.FormularioASPX).popup
        Dim popup As samm_controles.popup = Me.a_obj_pop

        With popup
            .a_str_control = "doc/pop_configEstados.ascx"
            .a_bol_mostrarSAMM = True
            .a_str_parametro = CStr(Me.gri_subTipo.a_int_valorSeleccionado)
            .a_str_titulo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "configurarEstados")
            ' Falls back to the resource key itself when the resource lookup returns an empty
            ' string.
            If .a_str_titulo = "" Then .a_str_titulo = "configurarEstados"
            .a_bol_visible = True
        End With
    End Sub

    Protected Sub bti_prioridad_Click(sender As Object, e As ImageClickEventArgs) Handles bti_prioridad.Click
        Me.a_obj_pop = CType(Me.Page, samm_web.FormularioASPX).popup
        Dim popup As samm_controles.popup = Me.a_obj_pop
        With popup
            .a_str_control = "doc/pop_configPrioridadSubtipos.ascx"
            .a_bol_mostrarSAMM = True
            .a_str_parametro = CStr(Me.gri_subTipo.a_int_valorSeleccionado)
            .a_str_titulo = " "
            .a_bol_visible = True
        End With


    End Sub

#End Region

#Region "Métodos Publicos"

    ''' <summary>
    ''' The new button is gated by the 'crear' permission even without a record; everything else
    ''' runs only for a positive record id, so with zero or a negative id the grid is not rebound.
    ''' </summary>
    Public Overrides Sub s_enlazar(ByVal p_id As Integer)
        MyBase.s_enlazar(p_id)

        Me.bti_nuevo.Enabled = Me.f_bln_validarPermiso("doc_subtipoDocumento", "crear", True)
        If Me.a_int_idRegistro > 0 Then

            Me.s_enlazarGrilla()

            ' The new-subtype form receives the parent type id as tid, and the buttons below stay
            ' disabled until gri_estados_Seleccionar runs for a picked row.
            Me.bti_nuevo.OnClientClick = "popup_ventanaNuevo('doc_subtipoDocumento','' ,'' ,'' ,'&tid=" & Me.a_int_idRegistro & "');return false;"
            Me.gri_subTipo.a_int_indiceSeleccionado = -1
            ' Edit keeps its enabled state, but its script does nothing until a row is chosen.
            Me.bti_editar.OnClientClick = "return false;"
            Me.bti_estados.Enabled = False
            Me.bti_listaAtributos.Enabled = False
            Me.bti_mostrarSub.Enabled = False
            Me.bti_prioridad.Enabled = False

            Me.lbl_mensaje.Text = ""

        End If

    End Sub

#End Region

#Region "Métodos Privados"

    Private Sub s_enlazarGrilla()

        ' Filters subtypes by parent type id, asks only for id, name, prefix and consecutive
        ' columns, and scopes the query with f_str_empresaActual.
        Dim dtt_subTipos As DataTable = samm_datos.doc_subtipoDocumento.f_dttdoc_subtipoDocumentos("id_tipoDocumento=" & Me.a_int_idRegistro, "", "id,subtipoDocumento,prefijo,consecutivo", samm_web.web.f_str_empresaActual("doc_tipoDocumento"))
        Me.gri_subTipo.s_enlazar(dtt_subTipos, False)

        Me.gri_subTipo.a_int_indiceSeleccionado = -1

    End Sub

    Protected Sub bti_listaAtributos_Click(ByVal sender As Object, ByVal e As ImageClickEventArgs) Handles bti_listaAtributos.Click
        Me.a_obj_pop = CType(Me.Page, samm_web.FormularioASPX).popup
        Dim popup As samm_controles.popup = Me.a_obj_pop
        With popup
            .a_str_control = "doc/pop_atributosSubtipoDocumento.ascx"
            .a_bol_mostrarSAMM = True
            .a_str_parametro = CStr(Me.gri_subTipo.a_int_valorSeleccionado)
            .a_str_titulo = samm_web.web.f_str_textoDesdeArchivoRecurso("res_etiquetas_doc", "atributossubtipoDocumento")
            If .a_str_titulo = "" Then .a_str_titulo = "Atributos Subtipo Documento"
            .a_bol_visible = True
        End With
    End Sub


#End Region

End Class

''' <summary>
''' Genera columnas para la grilla de proyectos 
''' </summary>
''' <remarks></remarks>
Public Class GridViewMetaColumnGenerator
    Implements IAutoFieldGenerator


    ''' <summary>
    ''' Source table whose columns are scanned; generated fields follow this table's column order,
    ''' not the order of the name array.
    ''' </summary>
    Protected m_dtt_tabla As DataTable
    ''' <summary>
    ''' Names of the columns to show; Array.IndexOf matches them exactly and case-sensitively.
    ''' </summary>
    Protected m_strV_columnas() As String

    Public Sub New(ByVal table As DataTable, ByVal p_strV_columnas() As String)
        m_dtt_tabla = table
        m_strV_columnas = p_strV_columnas

    End Sub

    'Generación de las columnas importantes
    Public Function GenerateFields(ByVal control As Control) As ICollection Implements IAutoFieldGenerator.GenerateFields

        Dim boundFields As New DataControlFieldCollection

        For Each column As DataColumn In m_dtt_tabla.Columns
            Dim field As BoundField

            ' Example: table columns id,total_venta,nombre with the array {"nombre","total_venta"}
            ' yield total_venta then nombre, in table order, and id is skipped.
            If Array.IndexOf(m_strV_columnas, column.ColumnName) > -1 Then

                field = New BoundField
                field.DataField = column.ColumnName
                ' Header text comes from res_campoGrilla, keyed by the lower-cased column name.
                field.HeaderText = samm_web.web.f_str_textoDesdeArchivoRecurso("res_campoGrilla", column.ColumnName.ToLower)
                ' Any column whose name contains lowercase 'total' is shown as currency; Contains
                ' is case-sensitive, so 'Total' is not formatted.
                If column.ColumnName.Contains("total") Then
                    field.DataFormatString = "{0:C}"
                End If
                boundFields.Add(field)

            End If

        Next

        ' Mono's GridView shows only the fields a generator returns (.NET puts the grid's own columns first), so the grid's
        ' own columns (the select link of the sub-documents) go first here.
        Dim l_arl_campos As New ArrayList(CType(control, GridView).Columns)
        l_arl_campos.AddRange(boundFields)
        Return l_arl_campos

    End Function

End Class
End Namespace
