Option Strict On
Option Explicit On


Namespace samm_componentes
Partial Public Class controles_dis_inc_detalle
	
	'''<summary>
	'''grd_catalogo control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
    Protected WithEvents grd_catalogo As Global.System.Web.UI.WebControls.GridView
	
	'''<summary>
	'''bti_aceptar control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
    Protected WithEvents bti_aceptar As Global.controles.BotonImagen
End Class
End Namespace
