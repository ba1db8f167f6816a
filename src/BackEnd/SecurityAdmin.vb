Imports System.Web

Namespace Passwordstate

    Public Class SecurityAdmin

        ''' <summary>
        ''' Whether the session's user holds this security administrator role.
        ''' </summary>
        Public Shared Function QueryIfSecurityAdminRole(role As String) As Boolean
            Return Query("SELECT UserID FROM SecurityAdminRoles WHERE UserID = ? AND RoleName = ?", HttpContext.Current.Session("UserID"), role).Rows.Count > 0
        End Function

    End Class

End Namespace
