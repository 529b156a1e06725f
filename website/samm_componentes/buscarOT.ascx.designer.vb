Option Strict On
Option Explicit On


Namespace samm_componentes

    Partial Public Class controles_doc_buscarOT

        '''<summary>
        '''Control lbl_id_tercero_cliente.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_tercero_cliente As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_tercero_cliente.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_tercero_cliente As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_id_sucursal.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_sucursal As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_sucursal.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_sucursal As Global.website.samm_controles.controles_general_busquedaAvanzadaMultiple

        '''<summary>
        '''Control lbl_departamento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_departamento As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_departamento.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_departamento As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_zona.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_zona As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_zona.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_zona As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_fecha_fh.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fecha_fh As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fecha_fh_busDesde.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fecha_fh_busDesde As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_fecha_fh_busA.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_fecha_fh_busA As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control fec_fecha_fh.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fecha_fh As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control fec_fecha_fh_bus.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents fec_fecha_fh_bus As Global.website.samm_controles.controles_general_fechaAvanzada

        '''<summary>
        '''Control lbl_id_tipoServicio.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_tipoServicio As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_tipoServicio.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_tipoServicio As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_id_equipo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_equipo As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_equipo.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_equipo As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_id_contrato.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_id_contrato As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_contrato.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_contrato As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_estados.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_estados As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_estados.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_estados As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control Lbl_subOT.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents Lbl_subOT As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control Bus_subOT.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents Bus_subOT As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_proveedor.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_proveedor As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_proveedor.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_proveedor As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control lbl_usuarioAsignado.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_usuarioAsignado As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control bus_usuarioAsignado.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bus_usuarioAsignado As Global.website.samm_controles.controles_busquedaAvanzada

        '''<summary>
        '''Control bti_aceptar.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bti_aceptar As Global.controles.BotonImagen

        '''<summary>
        '''Control bti_siguiente.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents bti_siguiente As Global.controles.BotonImagen

        '''<summary>
        '''Control chb_seleccionarTODO.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents chb_seleccionarTODO As Global.System.Web.UI.WebControls.CheckBox

        '''<summary>
        '''Control lbl_numeroREG.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_numeroREG As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control lbl_numEquipos.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents lbl_numEquipos As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control Label1.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

        '''<summary>
        '''Control drpNumeroRegistros.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents drpNumeroRegistros As Global.System.Web.UI.WebControls.DropDownList

        '''<summary>
        '''Control grd_ot.
        '''</summary>
        '''<remarks>
        '''Campo generado automáticamente.
        '''Para modificarlo, mueva la declaración del campo del archivo del diseñador al archivo de código subyacente.
        '''</remarks>
        Protected WithEvents grd_ot As Global.System.Web.UI.WebControls.GridView
    End Class
End Namespace
