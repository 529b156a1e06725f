' Checks the license that FabricaLicencia returns when no license has been accepted: the app is
' not enabled, the update call returns a non-empty message, user 0 with state "activo" is still
' reported active, and the maximum-users setting reads back as empty.
Imports Xunit
Imports samcore

Namespace samcore_pruebas

    ''' <summary>La licencia sin aceptación del servicio y sin valores no habilita nada.</summary>
    Public Class PruebasLicencia

        <Fact>
        Public Sub SinLicenciaAceptada_NiAppNiUsuariosNuevosNiValoresGuardados()
            Dim l_obj As ILicencia = FabricaLicencia.f_obj_obtenerLicencia()

            Assert.False(l_obj.f_bln_licenciaApp())
            Assert.NotEqual("", l_obj.f_bol_actualizarvalorlicencia())
            Assert.True(l_obj.f_bol_usuarioEstaActivoPorLicencia(0, "activo", "01"))
            Assert.Equal("", l_obj.f_str_obtenerValorConfiguracion(enu_claveConfiguracion.res_MaximoNumeroUsuarios))
        End Sub

    End Class

End Namespace
