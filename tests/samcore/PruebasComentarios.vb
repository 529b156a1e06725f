' Tests samcore comments created through IComentario, using first the argument order of the web
' pages and then the order of the web service. Stored rows are read back with f_obj_escalar. Each
' test keys its rows by a unique comment code, so counts see only that test's rows.
Imports Xunit
Imports samcore

Namespace samcore_pruebas

    ''' <summary>Comentarios de documentos (samcore.Comentario) en el orden de cada página que los crea.</summary>
    Public Class PruebasComentarios

        <Fact>
        Public Sub Comentario_ConRecordatorioDejaUnaFilaPorDestinatarioAbierta()
            Dim l_str_codigo As String = f_str_unico("COM")
            Dim l_int_documento As Integer = f_int_insertar("insert into doc_documento (eid, active, prefijo, documento_numero) values ('01', 1, 'OT', 1)")
            ' The user id 5 given to the factory is the one later found in id_usuarioOriginal.
            Dim l_obj As IComentario = FabricaComentario.f_str_crearComentario(5, "01")
            ' Orden de las páginas: id, código, texto, título, finalizado, sin recordatorio, documento, destinatarios, tarea,
            ' fecha de recordar, fecha, fecha de orden, padre, contacto, relevante, visita.
            Assert.Equal("", l_obj.f_str_crearComentario(0, l_str_codigo, "Revisar bomba", "", False, False, l_int_documento, New List(Of Integer) From {11, 12, 11}, 0,
                                                        New Date(2026, 5, 1), New Date(2026, 4, 1), New Date(1900, 1, 1), 0, 0, 1, 0))
            ' Recipients 11, 12 and 11 give two rows, one per distinct user. Each row stays open
            ' and keeps the reminder date as given.
            Assert.Equal(2, CInt(f_obj_escalar("select count(*) from doc_documentoComentario where documentoComentario_codigo = @c and cerrada = 0 and id_usuarioOriginal = 5 and relevante = 1 " &
                                               "and documentoComentario = 'Revisar bomba' and fechaRecordar_fh = @f", "@c", l_str_codigo, "@f", New Date(2026, 5, 1))))

            ' Con recordatorio hace falta la fecha de recordar; sin texto ni título no se guarda.
            Assert.NotEqual("", l_obj.f_str_crearComentario(0, l_str_codigo, "x", "", False, False, l_int_documento, New List(Of Integer) From {11}, 0,
                                                           New Date(1900, 1, 1), Now, Now, 0, 0, 0, 0))
            ' Text that is only a space, with no title, is refused even with no reminder. The
            ' count still being 2 shows that neither refused call wrote a row.
            Assert.NotEqual("", l_obj.f_str_crearComentario(0, l_str_codigo, " ", "", False, True, l_int_documento, Nothing, 0, Now, Now, Now, 0, 0, 0, 0))
            Assert.Equal(2, CInt(f_obj_escalar("select count(*) from doc_documentoComentario where documentoComentario_codigo = @c", "@c", l_str_codigo)))
        End Sub

        <Fact>
        Public Sub Comentario_RespuestaSinRecordatorioQuedaCerradaYSubeLaConversacion()
            Dim l_obj As IComentario = FabricaComentario.f_str_crearComentario(5, "01")
            Dim l_str_codigo As String = f_str_unico("COM")
            ' The parent is a bare row with an early ordering date, so a later update to it can be
            ' seen.
            Dim l_int_padre As Integer = f_int_insertar("insert into doc_documentoComentario (eid, active, documentoComentario_codigo, fechaOrden) values ('01', 1, @c, @f)", "@c", l_str_codigo, "@f", New Date(2026, 1, 1))
            Dim l_dat_respuesta As New Date(2026, 6, 2, 10, 0, 0)
            ' Passing a parent id makes this a reply. The reminder flag is off, so the reminder
            ' date given here is not kept.
            Assert.Equal("", l_obj.f_str_crearComentario(0, l_str_codigo, "Listo", "Tema", False, True, 0, New List(Of Integer) From {0}, 0,
                                                        New Date(2026, 7, 1), l_dat_respuesta, l_dat_respuesta, l_int_padre, 0, 0, 0))
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from doc_documentoComentario where id_documentoComentario = @p and cerrada = 1 and recordar = 0 and fechaRecordar_fh = @v and comentario = 'Listo' and documentoComentario = 'Tema'",
                                               "@p", l_int_padre, "@v", New Date(1900, 1, 1))))
            ' The parent's fechaOrden moves to the reply's date.
            Assert.Equal(l_dat_respuesta, CDate(f_obj_escalar("select fechaOrden from doc_documentoComentario where id = @p", "@p", l_int_padre)))
        End Sub

        <Fact>
        Public Sub ComentarioDelServicio_BuscaElDocumentoPorPrefijoYNumero()
            Dim l_str_prefijo As String = f_str_unico("SV")
            ' The unique prefix with number 42 is the document that the service must resolve from
            ' the text prefix-42.
            Dim l_int_documento As Integer = f_int_insertar("insert into doc_documento (eid, active, prefijo, documento_numero) values ('01', 1, @p, 42)", "@p", l_str_prefijo)
            Dim l_obj As IComentario = FabricaComentario.f_str_crearComentario(1, "01")
            Dim l_str_codigo As String = f_str_unico("WS")
            ' Orden del servicio web: id, activo, título, código, texto, recordar, documento, usuario, tarea, fecha de recordar, cerrada, padre, contacto, documento.
            Assert.Equal("", l_obj.f_str_crearComentario(0, True, "Titulo", l_str_codigo, "Texto", True, l_str_prefijo & "-42", "9", 0, New Date(2026, 8, 1), False, 0, 0, l_str_prefijo & "-42"))
            ' The user arrives as the string 9 and is stored as id_usuario 9; the closed flag
            ' False becomes cerrada 0.
            Assert.Equal(1, CInt(f_obj_escalar("select count(*) from doc_documentoComentario where documentoComentario_codigo = @c and id_documento = @d and id_usuario = 9 and cerrada = 0 and comentario = 'Texto' and documentoComentario = 'Titulo'",
                                               "@c", l_str_codigo, "@d", l_int_documento)))
            ' Number 43 does not exist under that prefix, so the document cannot be resolved and
            ' an error text comes back.
            Assert.NotEqual("", l_obj.f_str_crearComentario(0, True, "Titulo", l_str_codigo, "Texto", True, l_str_prefijo & "-43", "9", 0, Now, False, 0, 0, ""))
        End Sub
    End Class

End Namespace
