' Page code-behind whose load handler is empty, adding no server-side behavior.
Option Explicit On

Namespace Assignment4
Public Class RegisteredMembers
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
End Namespace
