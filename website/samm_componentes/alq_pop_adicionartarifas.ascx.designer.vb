Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_alq_pop_adicionartarifas

    Protected WithEvents lbl_tarifa As Global.System.Web.UI.WebControls.Label

    Protected WithEvents bus_tarifa As Global.website.samm_controles.controles_busquedaAvanzada

    Protected WithEvents lbl_tipotarifa As Global.System.Web.UI.WebControls.Label

    Protected WithEvents bus_tipotarifa As Global.website.samm_controles.controles_busquedaAvanzada

    Protected WithEvents lbl_horas As Global.System.Web.UI.WebControls.Label

    Protected WithEvents txt_horas As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents lbl_cantidadincluida As Global.System.Web.UI.WebControls.Label

    Protected WithEvents txt_cantidadincluida As Global.System.Web.UI.WebControls.TextBox

    Protected WithEvents lbl_mensaje As Global.System.Web.UI.WebControls.Label

    Protected WithEvents bti_aceptar As Global.controles.BotonImagen
End Class
End Namespace
