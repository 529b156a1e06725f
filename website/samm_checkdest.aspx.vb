' Renders one checklist template, whose id comes from the query string, as a repeater of sections,
' each holding a nested repeater of attributes with icons, and each attribute a further repeater
' of its options. Page_Init runs s_iniciar on every request: it registers client globals, loads
' the template into m_dtt_todaLaPlantillas and binds the sections, then binds the client,
' dependent-option and family lists and passes clients and templates as JSON to the client
' functions asignar and menu. Section binding reads the cached template table, and attribute
' binding relies on a position counter shared between the section and attribute ItemDataBound
' handlers, so both must run in item order.
Imports samm_logica
Imports capadatos.samm_datos
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports samcore
Imports Newtonsoft.Json
Imports website.samm_web

Public Class forms_samm_checkdest
    Inherits samm_web.FormularioASPX

    ''' <summary>
    ''' Row index into the current section's attribute table; set to 0 for each section and advanced
    ''' once per attribute item.
    ''' </summary>
    Private a_int_posAtributo As Integer
    ''' <summary>
    ''' Whole template from the service, filled by s_enlazaGrilla and read by f_dttSecciones and
    ''' f_dttAtributos; being a plain field, it is reloaded on each request that binds.
    ''' </summary>
    Private m_dtt_todaLaPlantillas As DataTable

    ''' <summary>
    ''' Kept in ViewState so it survives postbacks; a missing entry reads back as 0.
    ''' </summary>
    Public Property m_idLista As Integer
        Get
            Return CInt(ViewState("m_idLista"))
        End Get
        Set(value As Integer)
            ViewState("m_idLista") = value
        End Set
    End Property

    Protected Sub Page_Init(sender As Object, e As EventArgs) Handles Me.Init
        ' Runs on postbacks too, so the id is always re-read from the query string; a non-numeric
        ' id throws.
        m_idLista = CInt(Request.QueryString("id"))

        s_iniciar()
    End Sub

    Public Sub s_iniciar()
        ' Exposes the site root, template id and session id to client script as globalSite,
        ' globalLista and gToken.
        ScriptManager.RegisterStartupScript(Page, Page.GetType(), "1", "var globalSite='" & web.f_str_sitioWeb() & "';var globalLista=" & m_idLista & ";var gToken='" & Page.Session.SessionID & "';", True)
        Me.Title = "Formulario - SAMM"
        lblTituloPlantilla.Text = New cat_pruebaCheckList(m_idLista, -1).a_str_pruebaCheckList
        s_enlazaGrilla()
        s_enlazaListas()
    End Sub

    Public Function ConvertDataTabletoString() As String
        ' Both converters serialize a DataTable to indented JSON, which s_enlazaListas inserts
        ' directly as the argument of a client function call.
        Dim dt As DataTable = ter_tercero.f_dttter_terceros("escliente = 1 and active = 1", "", "", web.f_str_empresaActual())
        Return JsonConvert.SerializeObject(dt, Formatting.Indented)
    End Function

    Public Function ConvertDataTabletoMenuString() As String
        ' Only templates whose code starts with PLA, ordered by name, with the name aliased as
        ' lista.
        Dim dt As DataTable = cat_pruebaCheckList.f_dttcat_pruebaCheckListes("pruebachecklist_codigo like 'PLA%'", "pruebachecklist", "id,pruebachecklist lista", web.f_str_empresaActual())
        Return JsonConvert.SerializeObject(dt, Formatting.Indented)
    End Function

    Public Sub s_enlazaListas()
        Dim dtl As DataRow
        rptTercerosDup.DataSource = ter_tercero.f_dttter_terceros("escliente = 1 and active = 1", "", "", web.f_str_empresaActual())
        rptTercerosDup.DataBind()

        ClientScript.RegisterStartupScript(GetType(Page), "asignar", "asignar(" & ConvertDataTabletoString() & ");", True)
        ClientScript.RegisterStartupScript(GetType(Page), "menu", "menu(" & ConvertDataTabletoMenuString() & ");", True)
        Dim dtt As DataTable

        ' Attributes of this template whose type is 9, the drop-down list type in the icon mapping
        ' of f_dttAtributos, ordered by orden.
        Dim dtt_listas As DataTable = cat_pruebaCheckList_atributo.f_dttcat_pruebaCheckList_atributos("id_pruebaChecklist=" & m_idLista & " and cat_atributo_id_tipoAtributo=9", "orden", _
                                                                             "cat_atributo_atributo atributo,id_atributo,orden", web.f_str_empresaActual())
        drpAtributos.Visible = False
        If dtt_listas.Rows.Count > 0 Then
            ' Loads the options of all those attributes in one query, labelled "attribute -
            ' option" and marked with active 0.
            dtt = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo in(" & Miscelanea.f_str_campoToComas(dtt_listas, "id_atributo", ",") & ")", "cat_atributo_atributo,id", "id,cat_atributo_atributo + ' - '+ opcionatributo opcionatributo,0 active,id_atributo", web.f_str_empresaActual())
            ' Added with the default String type, so the sort below compares orden as text.
            dtt.Columns.Add("orden")

            For Each dtl In dtt.Rows
                ' Copies each option's attribute order; the IN filter guarantees Select finds a
                ' row. Example: options 10 and 11 of an attribute with orden 2 and option 12 of
                ' one with orden 1 sort as 12, 10, 11.
                dtl("orden") = dtt_listas.Select("id_atributo=" & dtl("id_atributo"))(0)("orden")
            Next

            rptOpcionesDep.DataSource = New DataView(dtt, "", "orden,id", DataViewRowState.CurrentRows)
            rptOpcionesDep.DataBind()
        End If

        rptFamilia.DataSource = gen_familia.f_dttgen_familias("", "familia", "", web.f_str_empresaActual())
        rptFamilia.DataBind()

    End Sub

    Private Sub s_enlazaGrilla()
        ' The service is scoped to the current company, licence and user.
        Dim com_servicioPlantillas As IServiciosPlantillas = FServiciosPlantillas.getServiciosPlantillas(web.f_str_empresaActual, web.f_str_licencia(True), web.f_int_usuarioActual())

        m_dtt_todaLaPlantillas = com_servicioPlantillas.obtenerPlantilla(m_idLista)
        ' An empty template leaves dtlPlantilla unbound, so no sections appear.
        If m_dtt_todaLaPlantillas.Rows.Count > 0 Then
            dtlPlantilla.DataSource = f_dttSecciones()
            dtlPlantilla.DataBind()
        End If

    End Sub

    Private Function f_dttSecciones() As DataTable
        ' Keeps only the sections referenced by template rows, ordered by orden, with an empty
        ' icoSec column filled in below.
        Dim dtt As DataTable = cat_seccionAtributo.f_dttcat_seccionAtributos("id in(" & Miscelanea.f_str_campoToComas(m_dtt_todaLaPlantillas, "idSeccion", ",") & ")", "orden", "id as idseccion,seccionatributo seccion, '' icoSec,seccionAtributo_codigo codigo", web.f_str_empresaActual())
        Dim str As String

        For Each dtl As DataRow In dtt.Rows
            ' The code prefix before the first hyphen, uppercased, selects the icon: "equ-01"
            ' gives EQU and "domain"; other prefixes keep an empty icon.
            str = DirectCast(dtl, DataRow).Item("codigo").ToString.Split("-"c)(0).ToUpper

            Select Case str
                Case "SUC" 'Tercero
                    dtl("icoSec") = "person_pin"
                Case "EQU"
                    dtl("icoSec") = "domain"
                Case "CPT" 'Concepto - punto de control
                    dtl("icoSec") = "scanner"
            End Select


        Next


        Return dtt
    End Function

    Private Function f_dttAtributos(idSeccion As Integer) As DataTable

        ' ToTable copies the section's rows, so the columns added below do not change the cached
        ' template table.
        Dim dtt As DataTable = New DataView(m_dtt_todaLaPlantillas, "idSeccion=" & idSeccion, "", DataViewRowState.CurrentRows).ToTable()

        dtt.Columns.Add("ico")
        dtt.Columns.Add("opciones", GetType(Boolean))

        For Each dtl As DataRow In dtt.Rows
            ' Types not listed, such as 10 or 11, leave ico empty.
            If dtl("tipo") = 1 Then
                dtl("ico") = "text_format" 'Alfanumerico
            End If
            If dtl("tipo") = 2 Then
                dtl("ico") = "looks_3" 'Entero
            End If
            If dtl("tipo") = 3 Then
                dtl("ico") = "date_range" 'Fecha
            End If
            If dtl("tipo") = 4 Then
                dtl("ico") = "list" 'Seleccion unica
            End If
            If dtl("tipo") = 5 Then
                dtl("ico") = "done_all" 'Multiple
            End If
            If dtl("tipo") = 6 Then
                dtl("ico") = "notes" 'Observaciones
            End If
            If dtl("tipo") = 7 Then
                dtl("ico") = "cloud_upload" 'imagen
            End If
            If dtl("tipo") = 8 Then
                dtl("ico") = "message" 'Texto
            End If
            If dtl("tipo") = 9 Then
                dtl("ico") = "filter_list" 'lista desplegable
            End If
            If dtl("tipo") = 12 Then
                dtl("ico") = "access_time" 'Hora fecha
            End If


            ' True only for single choice (4), multiple choice (5) and drop-down list (9), the
            ' types that carry options.
            dtl("opciones") = dtl("tipo") = 4 Or dtl("tipo") = 5 Or dtl("tipo") = 9
        Next

        Return dtt

    End Function

    Protected Sub dtlPlantilla_ItemDataBound(sender As Object, e As RepeaterItemEventArgs) Handles dtlPlantilla.ItemDataBound

        Dim dtlSeccion As Repeater = DirectCast(e.Item.FindControl("dtlSeccion"), Repeater)
        ' The section id is read back from a label rendered in the item, not from the data item.
        Dim lblIdSeccion As Label = DirectCast(e.Item.FindControl("lblIdSeccion"), Label)

        dtlSeccion.DataSource = f_dttAtributos(CInt(lblIdSeccion.Text))

        ' Reset before this section's attributes bind, because the attribute handler indexes rows
        ' with this counter.
        a_int_posAtributo = 0

        ' Each section item has its own nested repeater, so the handler is attached once per
        ' repeater.
        AddHandler dtlSeccion.ItemDataBound, AddressOf databoundRepeatOpcionesAtributo

        dtlSeccion.DataBind()

    End Sub

    Public Sub databoundRepeatOpcionesAtributo(sender As Object, e As System.Web.UI.WebControls.RepeaterItemEventArgs)
        Dim rptOpcionAtributo As Repeater = CType(e.Item.FindControl("rptOpcionAtributo"), Repeater)
        ' Picks the attribute by counter position in a fresh copy of the view, which is only
        ' correct while each bound item is the next row in order.
        Dim a_str_idAtributo As String = CType(e.Item.DataItem, DataRowView).DataView.ToTable.Rows(a_int_posAtributo).Item("id").ToString

        ' Options are fetched with one query per attribute.
        rptOpcionAtributo.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo=" & a_str_idAtributo, "", "", web.f_str_empresaActual())
        rptOpcionAtributo.DataBind()
        a_int_posAtributo += 1
    End Sub

    Protected Sub LinkButton1_Click(sender As Object, e As EventArgs) Handles LinkButton1.Click

        ' Rebuilds the sections and their options, then reopens the tab and panel of the attribute
        ' posted in hddIdAtributo.
        s_enlazaGrilla()

        ' Encoded with surrounding quotes, so the value becomes a JavaScript string literal
        ' appended to the element id prefixes.
        Dim a_str_idAtributo As String = System.Web.HttpUtility.JavaScriptStringEncode(hddIdAtributo.Value, True)
        ScriptManager.RegisterStartupScript(Me, Page.GetType, "abrirAtb", "var li = document.getElementById('liAtributo_' + " & a_str_idAtributo & ");li.setAttribute('class', 'active');var div = document.getElementById('divAtributo_' + " & a_str_idAtributo & ");div.setAttribute('style', 'display: block;');", True)

    End Sub

    Protected Sub drpAtributos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles drpAtributos.SelectedIndexChanged

        If DirectCast(drpAtributos.DataSource, DataTable).Rows.Count > 0 Then
            ' Val turns the selected value into a number, giving 0 for empty or non-numeric text.
            rptOpcionesDep.DataSource = equ_opcionAtributo.f_dttequ_opcionAtributos("id_atributo =" & Val(drpAtributos.SelectedValue),
                                                                                                  "", "id,opcionatributo,0 active,id_atributo", web.f_str_empresaActual())
            rptOpcionesDep.DataBind()
        End If
    End Sub
End Class
