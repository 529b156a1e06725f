#Region "Librerias"
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports website.Resources
Imports website.samm_web
#End Region

Namespace samm_componentes
Partial Public Class controles_equ_pop_importarHorometro
    Inherits samm_controles.cargueArchivos

#Region "Eventos de la pagina"

    ''' ----------------------------------------------
    ''' Nombre: Page_Load
    ''' 
    ''' Descripción: Procedimiento encargado de llamar los métodos iniciales de la página
    ''' 
    ''' Parámetros:
    ''' sender: Objeto de origen del evento.  
    ''' e: Argumento de evento apartir del cual se revisaran las propiedades del objeto sender.
    ''' ----------------------------------------------
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' This runs on every request, postbacks included, because both click handlers read the
        ' upload path. The user id in the file name keeps users from overwriting each other's
        ' uploads.
        m_str_nombreArchivo = Server.MapPath("../../plantillas/temp/") & "importarHorometro_" & web.f_int_usuarioActual & ".xls"
        ' This value also builds the log name: Right("equ_equipo", 10 - 4) gives "equipo", so the
        ' log file is "logequipo_<user>.txt".
        m_str_tabla = "equ_equipo"

        ' Labels and the link are set only on first load and are kept across postbacks by view
        ' state.
        If Not IsPostBack Then
            s_InicializarControles()
        End If
    End Sub

#End Region
#Region "Métodos de la pagina"

   
    ''' ----------------------------------------------
    ''' Nombre: s_InicializarControles
    ''' 
    ''' Descripción: Procedimiento encargado de cargar los labels y la información inicial de la pagina.
    ''' ----------------------------------------------
    Private Sub s_InicializarControles()
        'datos iniciales hyperlink
        hprLog.NavigateUrl = "../../plantillas/temp/log" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & web.f_int_usuarioActual & ".txt"

        lbl_hoja.Text = web.f_str_textoDesdeArchivoRecurso("res_etiquetas", "nombreHoja")
        'datos iniciales labels dropdown
        lbl_serial.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_equipo_equipo_serial")
        lbl_horometro.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_trazabilidad_horometro")
        lbl_fechaLectura.Text = web.f_str_textoDesdeArchivoRecurso("res_metadata", "equ_trazabilidad_fecha_ff")

        'datos iniciales hyperlink ver log
        hprLog.Text = web.f_str_textoDesdeArchivoRecurso("res_controles", "verLog")

        'datos iniciales de la hoja en el excel
        txt_hoja.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Función que permite actualizar los horómetros de los equipos
    ''' </summary>
    Protected Sub bti_actualizar_Click(sender As Object, e As ImageClickEventArgs) Handles bti_actualizar.Click

        Dim l_str_resultado As String

        ' An empty result means the sheet loaded; any other text is shown as the error and the
        ' update is skipped.
        l_str_resultado = f_str_cargarHoja("*", txt_hoja.Text)
        If l_str_resultado = "" Then
            s_removerFilasVacias()
            l_str_resultado = samm_logica.Equipo.f_str_actualizarHorometrosMasivo(f_dtt_nombrarColumnas(m_dtt_archivo), web.f_str_empresaActual("equ_equipo"), web.f_int_usuarioActual())
            ' This path must match the hprLog link built in s_InicializarControles, or the link
            ' will not find the saved log. The update result is written to the file, and the
            ' variable then holds only the save outcome.
            l_str_resultado = web.f_str_guardarArchivoPlano(Server.MapPath("../../plantillas/temp") & "/log" & Right(m_str_tabla, m_str_tabla.Length - 4) & "_" & web.f_int_usuarioActual & ".txt", l_str_resultado)
            If l_str_resultado = "" Then
                txtLog.Text = res_mensajes.actualizacionSatisfactoria
            Else
                txtLog.Text = l_str_resultado
            End If
        Else
            txtLog.Text = l_str_resultado
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Función que permite subir el archivo de equipos a importar y cargar sus columnas
    ''' </summary>
    Protected Sub imbAceptar_Click(sender As Object, e As ImageClickEventArgs) Handles imbAceptar.Click

        txtLog.Text = web.f_str_subirArchivo(m_str_nombreArchivo, ful_archivo.PostedFile, "*")

        If txtLog.Text = "" Then cargarDrops()

        ' The sheet name is locked after a successful upload because the column lists were read
        ' from that sheet.
        If txtLog.Text = "" Then
            txt_hoja.ReadOnly = True
        End If
    End Sub

    ''' ------------------------------------------
    ''' <summary>
    ''' Función que permite cargar la información del archivo 
    ''' en los Drop de Serial, horómetro y Fecha de lectura.
    ''' </summary>
    ''' ------------------------------------------
    Private Sub cargarDrops()
        Dim l_dtt_columnas As DataTable
        Dim l_drf_nuevaFila As DataRow
        Dim l_str_columna As DataColumn
        Dim l_int_columnas As Integer

        ' Sheet errors are appended to the upload message, so both show together.
        txtLog.Text &= f_str_cargarHoja("*", txt_hoja.Text)

        l_dtt_columnas = New DataTable
        l_dtt_columnas.Columns.Add("columna")
        l_dtt_columnas.Columns.Add("numero")

        l_int_columnas = 0

        If m_dtt_archivo IsNot Nothing Then
            'armado de las columnas para los dropdowlists
            For Each l_str_columna In m_dtt_archivo.Columns
                l_drf_nuevaFila = l_dtt_columnas.NewRow
                ' This is the zero-based column position.
                l_drf_nuevaFila("numero") = l_int_columnas
                l_int_columnas += 1
                l_drf_nuevaFila("columna") = l_str_columna.ColumnName
                l_dtt_columnas.Rows.Add(l_drf_nuevaFila)
            Next

            'cargue de drops lists
            s_dropsData(drp_serial, l_dtt_columnas)
            s_dropsData(drp_horometro, l_dtt_columnas)
            s_dropsData(drp_fechaLectura, l_dtt_columnas)

            'selección de serial por coincidencia de nombre
            If drp_serial.Items.FindByText(lbl_serial.Text) IsNot Nothing Then
                drp_serial.SelectedIndex = drp_serial.Items.IndexOf(drp_serial.Items.FindByText(lbl_serial.Text))
            End If

            'selección de horómetro por coincidencia de nombre
            If drp_horometro.Items.FindByText(lbl_horometro.Text) IsNot Nothing Then
                drp_horometro.SelectedIndex = drp_horometro.Items.IndexOf(drp_horometro.Items.FindByText(lbl_horometro.Text))
            End If

            'selección de fechalectura por coincidencia de nombre
            If drp_fechaLectura.Items.FindByText(lbl_fechaLectura.Text) IsNot Nothing Then
                drp_fechaLectura.SelectedIndex = drp_fechaLectura.Items.IndexOf(drp_fechaLectura.Items.FindByText(lbl_fechaLectura.Text))
            End If
        Else
            txtLog.Text &= res_mensajes.errorGuardar
        End If
    End Sub

    ''' ------------------------------------------
    ''' <summary>
    ''' Función que permite cargar la información del archivo en el control DropDownList
    ''' </summary>
    ''' <param name="p_drp"> objeto referente a la lista desplegable </param>
    ''' <param name="p_dtt"> tabla con la información del libro de excel </param>
    ''' ------------------------------------------
    Private Sub s_dropsData(ByRef p_drp As DropDownList, p_dtt As DataTable)
        p_drp.DataTextField = "columna"
        p_drp.DataValueField = "numero"
        p_drp.DataSource = p_dtt
        p_drp.DataBind()
        ' The placeholder has an empty value, so the required field validators reject a mapping
        ' that was left unselected.
        p_drp.Items.Insert(0, New ListItem(res_controles.seleccione, ""))
        p_drp.SelectedIndex = 0
    End Sub

    Private Function f_dtt_nombrarColumnas(p_dtt_original As DataTable) As DataTable
        Dim l_dtt_retorno As DataTable

        l_dtt_retorno = p_dtt_original.Copy

        ' Columns are found by header text, not by the "numero" value. The renaming is done on a
        ' copy, so m_dtt_archivo keeps its spreadsheet headers.
        l_dtt_retorno.Columns(drp_horometro.SelectedItem.Text).ColumnName = "horometro"
        l_dtt_retorno.Columns(drp_serial.SelectedItem.Text).ColumnName = "serial"
        l_dtt_retorno.Columns(drp_fechaLectura.SelectedItem.Text).ColumnName = "fecha"

        Return l_dtt_retorno
    End Function
#End Region

End Class
End Namespace
