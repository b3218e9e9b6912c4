'The application's menu: its name and the sign-out link
Public Class UserControl_Menu
    Inherits System.Web.UI.UserControl
End Class
