' Stand-in for the larger program's sign-in (not rebuilt here): puts the HoCode, UserCode and UserName
' of the request into the session and goes on to the Collection home page. No password, no user list.
Public Class Login
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Session("HoCode") = Request("HoCode")
        Session("UserCode") = Request("UserCode")
        Session("UserName") = Request("UserName")
        Response.Redirect("~/Collection/CollectionHome.aspx")
    End Sub

End Class
