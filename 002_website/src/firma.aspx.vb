Partial Public Class forms_general_firma
    Inherits System.Web.UI.Page

End Class
