Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_doc_pop_moverEquipo

    '''<summary>
    '''Control btiImprimir.
    '''</summary>
    Protected WithEvents btiImprimir As Global.controles.BotonImagen

    '''<summary>
    '''Control grvTraslados.
    '''</summary>
    Protected WithEvents grvTraslados As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''Control pnlCrear.
    '''</summary>
    Protected WithEvents pnlCrear As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control Label1.
    '''</summary>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fec_fecha.
    '''</summary>
    Protected WithEvents fec_fecha As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control Label5.
    '''</summary>
    Protected WithEvents Label5 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control tex_motivo.
    '''</summary>
    Protected WithEvents tex_motivo As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control Label2.
    '''</summary>
    Protected WithEvents Label2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_tercero.
    '''</summary>
    Protected WithEvents bus_tercero As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control Label3.
    '''</summary>
    Protected WithEvents Label3 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_sucursal.
    '''</summary>
    Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_fech_lecuraHorometro.
    '''</summary>
    Protected WithEvents lbl_fech_lecuraHorometro As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control Label4.
    '''</summary>
    Protected WithEvents Label4 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_horometro.
    '''</summary>
    Protected WithEvents txt_horometro As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv.
    '''</summary>
    Protected WithEvents rfv As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control ftb_horometro.
    '''</summary>
    Protected WithEvents ftb_horometro As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control lbl_ubicacion.
    '''</summary>
    Protected WithEvents lbl_ubicacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_ubicacion.
    '''</summary>
    Protected WithEvents txt_ubicacion As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_ubicacion.
    '''</summary>
    Protected WithEvents rfv_ubicacion As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control lbl_equipo.
    '''</summary>
    Protected WithEvents lbl_equipo As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_equipos.
    '''</summary>
    Protected WithEvents bus_equipos As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control chk_moverComponentes.
    '''</summary>
    Protected WithEvents chk_moverComponentes As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control bti_aceptar.
    '''</summary>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen

    '''<summary>
    '''Control vls.
    '''</summary>
    Protected WithEvents vls As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''Control lbl_mensaje.
    '''</summary>
    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control pnl_instalar.
    '''</summary>
    Protected WithEvents pnl_instalar As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control lbl_buscarPor.
    '''</summary>
    Protected WithEvents lbl_buscarPor As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_terceroInstalacion.
    '''</summary>
    Protected WithEvents lbl_terceroInstalacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_terceroInstalacion.
    '''</summary>
    Protected WithEvents bus_terceroInstalacion As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_sucursalInstalacion.
    '''</summary>
    Protected WithEvents lbl_sucursalInstalacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_sucursalInstalacion.
    '''</summary>
    Protected WithEvents bus_sucursalInstalacion As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_equipoInstalacion.
    '''</summary>
    Protected WithEvents lbl_equipoInstalacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control bus_equipoInstalacion.
    '''</summary>
    Protected WithEvents bus_equipoInstalacion As Global.website.samm_controles.controles_busquedaAvanzada

    '''<summary>
    '''Control lbl_fechaInstalacion.
    '''</summary>
    Protected WithEvents lbl_fechaInstalacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control fec_fechaInstalacion.
    '''</summary>
    Protected WithEvents fec_fechaInstalacion As Global.website.samm_controles.controles_general_fechaAvanzada

    '''<summary>
    '''Control lbl_motivoInstalacion.
    '''</summary>
    Protected WithEvents lbl_motivoInstalacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_motivoInstalacion.
    '''</summary>
    Protected WithEvents txt_motivoInstalacion As Global.website.samm_controles.controles_general_textoAvanzado

    '''<summary>
    '''Control lbl_fechUltimalecturaSeleq.
    '''</summary>
    Protected WithEvents lbl_fechUltimalecturaSeleq As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control lbl_horometroInstalacion.
    '''</summary>
    Protected WithEvents lbl_horometroInstalacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_horometroInstalacion.
    '''</summary>
    Protected WithEvents txt_horometroInstalacion As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_HorometroInstalacion.
    '''</summary>
    Protected WithEvents rfv_HorometroInstalacion As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control ftb_horometroInstalacion.
    '''</summary>
    Protected WithEvents ftb_horometroInstalacion As Global.AjaxControlToolkit.FilteredTextBoxExtender

    '''<summary>
    '''Control lbl_ubicacionInstalacion.
    '''</summary>
    Protected WithEvents lbl_ubicacionInstalacion As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Control txt_ubicacionInstalacion.
    '''</summary>
    Protected WithEvents txt_ubicacionInstalacion As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Control rfv_ubicacionInstalacion.
    '''</summary>
    Protected WithEvents rfv_ubicacionInstalacion As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''Control bti_aceptarInstalacion.
    '''</summary>
    Protected WithEvents bti_aceptarInstalacion As Global.controles.BotonImagen

    '''<summary>
    '''Control vls_instalacion.
    '''</summary>
    Protected WithEvents vls_instalacion As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''Control lbl_mensajeInstalacion.
    '''</summary>
    Protected WithEvents lbl_mensajeInstalacion As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
