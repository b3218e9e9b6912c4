'The application's footer
Public Class UserControl_Footer
    Inherits System.Web.UI.UserControl
End Class
