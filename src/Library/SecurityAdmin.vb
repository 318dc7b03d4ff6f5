Imports System.Web

Namespace Passwordstate

    Public Class SecurityAdmin

        ''' <summary>
        ''' Whether the session's user holds the given security administrator role.
        ''' </summary>
        Public Shared Function QueryIfSecurityAdminRole(ByVal Role As String) As Boolean

            Return Common.QueryTable("SELECT UserID FROM [SecurityAdministrators] WHERE UserID = ? AND Role = ?", HttpContext.Current.Session("UserID"), Role).Rows.Count > 0

        End Function

    End Class

End Namespace
