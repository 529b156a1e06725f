Namespace samm_web
Partial Public Class frm_dis_evento

    '''<summary>
    '''griPrincipal control.
    '''</summary>
    Protected WithEvents griPrincipal As Global.website.samm_controles.controles_grilla

    '''<summary>
    '''Tabs control.
    '''</summary>
    Protected WithEvents Tabs As Global.website.samm_controles.controles_generales_tabs

    '''<summary>
    '''imbNuevo control.
    '''</summary>
    Protected WithEvents imbNuevo As Global.controles.BotonImagen

    '''<summary>
    '''imbDuplicar control.
    '''</summary>
    Protected WithEvents imbDuplicar As Global.controles.BotonImagen

    '''<summary>
    '''imbBuscar control.
    '''</summary>
    Protected WithEvents imbBuscar As Global.controles.BotonImagen

    '''<summary>
    '''imbEliminar control.
    '''</summary>
    Protected WithEvents imbEliminar As Global.controles.BotonImagen

    '''<summary>
    '''imbImprimir control.
    '''</summary>
    Protected WithEvents imbImprimir As Global.controles.BotonImagen

    '''<summary>
    '''imbColumnas control.
    '''</summary>
    Protected WithEvents imbColumnas As Global.controles.BotonImagen

    '''<summary>
    '''imbCompartir control.
    '''</summary>
    Protected WithEvents imbCompartir As Global.controles.BotonImagen

    '''<summary>
    '''imbExportar control.
    '''</summary>
    Protected WithEvents imbExportar As Global.controles.BotonImagen

    '''<summary>
    '''imbGirar control.
    '''</summary>
    Protected WithEvents imbGirar As Global.controles.BotonImagen

    '''<summary>
    '''imbAyuda control.
    '''</summary>
    Protected WithEvents imbAyuda As Global.controles.BotonImagen

    '''<summary>
    '''barraHerramientas control.
    '''</summary>
    Protected WithEvents barraHerramientas As Global.website.samm_controles.controles_barraHerramientas

    '''<summary>
    '''popupInterno control.
    '''</summary>
    Protected WithEvents popupInterno As Global.website.samm_controles.controles_general_popup

    '''<summary>
    '''lbl_tituloPagina control.
    '''</summary>
    Protected WithEvents lbl_tituloPagina As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''infPrincipal control.
    '''</summary>
    Protected WithEvents infPrincipal As Global.website.samm_controles.controles_general_informacion
End Class
End Namespace
