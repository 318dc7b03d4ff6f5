' Stand-in for the host's Windows authentication. It gives each request the user named in its
' HTTP Basic credentials (the password is not checked) and answers 401 with a Basic challenge
' when there are none.
Imports System.Security.Principal
Imports System.Text
Imports System.Web

Public Class BasicSignInModule
    Implements IHttpModule

    Public Sub Init(ByVal Application As HttpApplication) Implements IHttpModule.Init
        AddHandler Application.AuthenticateRequest, AddressOf AuthenticateRequest
    End Sub

    Private Sub AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        Dim Application As HttpApplication = CType(sender, HttpApplication)
        Dim Header As String = Application.Request.Headers("Authorization")

        If Header IsNot Nothing AndAlso Header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then
            Dim UserName As String = Encoding.UTF8.GetString(Convert.FromBase64String(Header.Substring(6).Trim())).Split(":"c)(0)
            If UserName <> "" Then
                Application.Context.User = New GenericPrincipal(New GenericIdentity(UserName, "Basic"), New String() {})
                Exit Sub
            End If
        End If

        Application.Response.StatusCode = 401
        Application.Response.AddHeader("WWW-Authenticate", "Basic realm=""Licence administration""")
        Application.CompleteRequest()
    End Sub

    Public Sub Dispose() Implements IHttpModule.Dispose
    End Sub

End Class
