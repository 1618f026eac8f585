' Stand-in for the larger program's sign-in: it is not the real sign-in. For each new session it
' sets the values the page reads (UserCode, UserName, HoCode, BLCode, OpCounter) from the
' SignIn.* settings in Web.config.
Imports System.Configuration
Imports System.Web

Public Class SignInStub
    Implements IHttpModule

    Public Sub Init(app As HttpApplication) Implements IHttpModule.Init
        AddHandler app.PostAcquireRequestState, AddressOf SignIn
    End Sub

    Private Sub SignIn(sender As Object, e As EventArgs)
        Dim session = CType(sender, HttpApplication).Context.Session
        If session Is Nothing OrElse session("UserCode") IsNot Nothing Then Exit Sub
        For Each key In {"UserCode", "UserName", "HoCode", "BLCode", "OpCounter"}
            session(key) = ConfigurationManager.AppSettings("SignIn." & key)
        Next
    End Sub

    Public Sub Dispose() Implements IHttpModule.Dispose
    End Sub
End Class
