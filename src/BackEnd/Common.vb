Imports System.Configuration
Imports System.Web

Namespace Passwordstate

    Public Class Common

        ''' <summary>
        ''' Signs in a session that has no UserID yet: the user is the account that the web server signed
        ''' in. Then the browser extension settings as stored now and this server's PassiveNode flag
        ''' (web.config's appSettings) go into the session.
        ''' </summary>
        Public Shared Sub QuerySessionStatus(path As String)
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserID") Is Nothing Then
                context.Session("UserID") = context.Request.ServerVariables("REMOTE_USER")
            End If
            For Each setting As DataRow In Query("SELECT SettingName, SettingValue FROM BrowserExtensionSettings").Rows
                context.Session(setting("SettingName")) = setting("SettingValue")
            Next
            context.Session("PassiveNode") = ConfigurationManager.AppSettings("PassiveNode")
        End Sub

        ''' <summary>
        ''' The head styling that the pages share: the class BaseColor in the stored theme colour.
        ''' </summary>
        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">.BaseColor { background-color: " & Query("SELECT ThemeColour FROM SystemSettings").Rows(0)("ThemeColour") & "; }</style>"
        End Function

    End Class

End Namespace
