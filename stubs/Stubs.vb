'Stand-ins for two pages of the surrounding application that this project doesn't hold: the sign-in (logout.aspx) and the start page (default.aspx)

'logout.aspx: signs the user out; signs in a staff of the database whose code and password fit, and sends it on to the purchase request page
Public Class Stubs_Logout
    Inherits System.Web.UI.Page
    Protected WithEvents txtStaffCode As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtPassword As System.Web.UI.WebControls.TextBox
    Protected WithEvents ddlLang As System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnSignIn As System.Web.UI.WebControls.Button
    Protected WithEvents lbMessage As System.Web.UI.WebControls.Label

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If Not IsPostBack Then
            System.Web.Security.FormsAuthentication.SignOut()
        End If
    End Sub

    Protected Sub btnSignIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSignIn.Click
        Dim objDB As New POSMySQL.POSControl.CDBUtil
        Dim dt As DataTable
        Using objCnn As MySqlConnection = objDB.EstablishConnection()
            dt = objDB.List("SELECT staffid, staffroleid, inventoryid FROM staffs WHERE staffcode=@p0 AND staffpassword=@p1", objCnn,
                txtStaffCode.Text, System.Web.Security.FormsAuthentication.HashPasswordForStoringInConfigFile(txtPassword.Text, "SHA1"))
        End Using
        If dt.Rows.Count = 0 Then
            lbMessage.Text = "Wrong staff code or password"
            Return
        End If
        System.Web.Security.FormsAuthentication.SetAuthCookie(txtStaffCode.Text, False)
        Response.Redirect("Inventory/PurchaseRequest.aspx?LangID=" & ddlLang.SelectedValue & "&StaffID=" & dt.Rows(0)("staffid") & "&StaffRoleID=" & dt.Rows(0)("staffroleid") & "&InvenID=" & dt.Rows(0)("inventoryid"))
    End Sub
End Class

'default.aspx: a signed-in user goes on to the purchase request page with the ids of the query, anyone else to the sign-in
Public Class Stubs_Default
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If User.Identity.IsAuthenticated Then
            Response.Redirect("Inventory/PurchaseRequest.aspx?LangID=" & Request.QueryString("LangID") & "&StaffID=" & Request.QueryString("StaffID") & "&StaffRoleID=" & Request.QueryString("StaffRoleID") & "&InvenID=" & Request.QueryString("InvenID"))
        Else
            Response.Redirect("logout.aspx")
        End If
    End Sub
End Class
