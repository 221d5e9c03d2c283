' Stand-in for the back office's sign-in: opening the page ends the session, and its form signs a
' staff ID in and goes to the news-group page.
Partial Public Class Logout
    Inherits System.Web.UI.Page
    Protected WithEvents txtStaffID As System.Web.UI.WebControls.TextBox
    Protected WithEvents btnSignIn As System.Web.UI.WebControls.Button

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then Session.Abandon()
    End Sub

    Protected Sub btnSignIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSignIn.Click
        Session("StaffID") = Val(txtStaffID.Text)
        Response.Redirect("feed/News_AddGroup.aspx")
    End Sub
End Class
