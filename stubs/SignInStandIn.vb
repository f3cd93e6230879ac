' Stand-in for the sign-in page of the larger hospital program, which is not here: each new session
' gets the outlet and the signed-in user from the OutletCode and UserCode settings of Web.config.
Imports System.Configuration
Imports System.Web

Public Class SignInStandIn
    Inherits HttpApplication

    Protected Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        Session("OutletCode") = ConfigurationManager.AppSettings("OutletCode")
        Session("UserCode") = ConfigurationManager.AppSettings("UserCode")
    End Sub
End Class
