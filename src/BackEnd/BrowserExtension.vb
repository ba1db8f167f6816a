Imports System.Web

Namespace Passwordstate

    ''' <summary>
    ''' The browser extension's settings, its ignored URLs, and its two permission lists: who may use the
    ''' extension (table AllowedToUseExtension) and who may not save logins (table PreventUsersSaveLogins).
    ''' An entry is a user (UserID set, SecurityGroupID empty), a group (SecurityGroupID set, UserID empty),
    ''' or all users (both "0").
    ''' </summary>
    Public Class BrowserExtension

        Public Shared Function QueryIgnoredURLs(filter As String) As DataTable
            Return Query("SELECT SettingID, URL FROM IgnoredURLs WHERE instr(URL, ?) > 0", filter)
        End Function

        Public Shared Sub AddIgnoredURL(url As String, siteID As String, userID As String, systemWide As String)
            Execute("INSERT INTO IgnoredURLs (URL, SiteID, UserID, SystemWide) VALUES (?, ?, ?, ?)", url, siteID, userID, systemWide)
        End Sub

        Public Shared Sub DeleteIgnoredURL(settingID As Integer, url As String)
            Execute("DELETE FROM IgnoredURLs WHERE SettingID = ? AND URL = ?", settingID, url)
        End Sub

        ''' <summary>
        ''' Stores the four settings, and updates them in the session too.
        ''' </summary>
        Public Shared Sub UpdateExtensionLogoutSettings(autoLogoutAfterClose As String, autoLogoutIdle As String, attemptFormFill As String, extensionURL As String)
            UpdateSetting("BEAutoLogoutAfterClose", autoLogoutAfterClose)
            UpdateSetting("BEAutoLogoutIdle", autoLogoutIdle)
            UpdateSetting("AttemptBrowserFormFill", attemptFormFill)
            UpdateSetting("BrowserExtURL", extensionURL)
        End Sub

        Private Shared Sub UpdateSetting(name As String, value As String)
            Execute("UPDATE BrowserExtensionSettings SET SettingValue = ? WHERE SettingName = ?", value, name)
            HttpContext.Current.Session(name) = value
        End Sub

        Public Shared Function QueryAllowedToUseExtension() As DataTable
            Return QueryPermissions("AllowedToUseExtension")
        End Function

        Public Shared Function QueryPreventUsersFromSaving() As DataTable
            Return QueryPermissions("PreventUsersSaveLogins")
        End Function

        Public Shared Sub AddAllowedToUseExtension(securityGroupID As String, userID As String)
            AddPermission("AllowedToUseExtension", securityGroupID, userID)
        End Sub

        Public Shared Sub AddPreventUsersSaveLogins(securityGroupID As String, userID As String)
            AddPermission("PreventUsersSaveLogins", securityGroupID, userID)
        End Sub

        Public Shared Sub RemoveAllowedToUseExtension(securityGroupID As String, userID As String)
            RemovePermission("AllowedToUseExtension", securityGroupID, userID)
        End Sub

        Public Shared Sub RemovePreventUsersSaveLogins(securityGroupID As String, userID As String)
            RemovePermission("PreventUsersSaveLogins", securityGroupID, userID)
        End Sub

        ''' <summary>
        ''' A row per entry: a user's name as "FirstName Surname", or a group's name with ADSecurityGroup
        ''' as "1" or "0".
        ''' </summary>
        Private Shared Function QueryPermissions(table As String) As DataTable
            Return Query("SELECT p.UserID, COALESCE(u.FirstName || ' ' || u.Surname, g.SecurityGroupName, '') AS UserSecurityGroup, p.SecurityGroupID, CAST(g.ADSecurityGroup AS TEXT) AS ADSecurityGroup " &
                         "FROM " & table & " p LEFT JOIN Users u ON u.UserID = p.UserID LEFT JOIN SecurityGroups g ON g.SecurityGroupID = p.SecurityGroupID")
        End Function

        ''' <summary>
        ''' The all-users entry stands for everyone, so it replaces every other entry of its list.
        ''' </summary>
        Private Shared Sub AddPermission(table As String, securityGroupID As String, userID As String)
            If securityGroupID = "0" AndAlso userID = "0" Then Execute("DELETE FROM " & table)
            Execute("INSERT INTO " & table & " (SecurityGroupID, UserID) VALUES (?, ?)", securityGroupID, userID)
        End Sub

        ''' <summary>
        ''' Removes one entry: an entry granted twice is listed twice, and each revoke takes one.
        ''' </summary>
        Private Shared Sub RemovePermission(table As String, securityGroupID As String, userID As String)
            Execute("DELETE FROM " & table & " WHERE rowid IN (SELECT rowid FROM " & table & " WHERE SecurityGroupID = ? AND UserID = ? LIMIT 1)", securityGroupID, userID)
        End Sub

    End Class

End Namespace
