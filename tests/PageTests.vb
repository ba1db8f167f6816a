Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' The page's jobs, through the site as it is hosted, signed in as the seeded security administrator.
''' </summary>
Public Class PageTests
    Implements IClassFixture(Of Site)

    ''' <summary>
    ''' The list text of the all-users choice, which is the row stored with UserID and
    ''' SecurityGroupID both "0".
    ''' </summary>
    Private Const AllUsers As String = "* All Users and Security Groups"

    Private ReadOnly Site As Site

    Public Sub New(site As Site)
        Me.Site = site
    End Sub

    ''' <summary>
    ''' Each call makes a new Browser for the admin account and opens the page, so two calls give
    ''' two separate sessions, as the save test needs.
    ''' </summary>
    Private Function OpenAsAdministrator() As Browser
        Dim browser As New Browser(Site, "admin")
        browser.Open()
        Return browser
    End Function

    ''' <summary>
    ''' Searches on a permission tab ("1" or "2") for users ("User") or groups ("Security Group").
    ''' </summary>
    Private Shared Sub Search(browser As Browser, tab As String, text As String, searchFor As String)
        ' The search button is an image button: its posted name.x and name.y coordinates mark it
        ' as clicked. The radio value is the choice joined to the tab number, such as "User1" or
        ' "Security Group2".
        browser.Post("SearchButton" & tab & ".x", "5", "SearchButton" & tab & ".y", "5", "SearchTextBox" & tab, text, "SearchForRadioButton" & tab, searchFor & tab)
    End Sub

    <Fact>
    Public Sub AdministratorSeesTheStoredSettingsAndBothPermissionLists()
        ' One UPDATE sets all four settings: the CASE picks each name's value, and ELSE gives the
        ' URL to BrowserExtURL. The first list gets a row for user jsmith and a row for group 2;
        ' the second gets only the all-users row.
        Site.Sql("UPDATE BrowserExtensionSettings SET SettingValue = CASE SettingName WHEN 'BEAutoLogoutAfterClose' THEN 'True' WHEN 'AttemptBrowserFormFill' THEN 'False' WHEN 'BEAutoLogoutIdle' THEN '7' ELSE 'https://ext.example.com' END;" &
                 "DELETE FROM AllowedToUseExtension; INSERT INTO AllowedToUseExtension VALUES ('jsmith', ''), ('', '2');" &
                 "DELETE FROM PreventUsersSaveLogins; INSERT INTO PreventUsersSaveLogins VALUES ('0', '0')")
        Dim browser As Browser = OpenAsAdministrator()
        Assert.Contains("name=""BEAutoLogoutAfterClose"" value=""True"" checked=""checked""", browser.Page)
        Assert.Contains("name=""AttemptBrowserFormFill"" value=""False"" checked=""checked""", browser.Page)
        Assert.Contains("value=""7"" maxlength=""1000"" name=""BEAutoLogoutIdle""", browser.Page)
        Assert.Contains("value=""https://ext.example.com"" maxlength=""200"" name=""BrowserExtURL""", browser.Page)
        ' The names come from the stored list's joins: jsmith as first name and surname, and group
        ' 2 by its group name.
        Assert.Equal({"John Smith", "Local Team"}, browser.ListTexts("PermissionsListBox1"))
        Assert.Equal({AllUsers}, browser.ListTexts("PermissionsListBox2"))
    End Sub

    <Fact>
    Public Sub StartEndsWithAnErrorWhenTheSiteRunsAlreadyOrCannotListen()
        ' Started again with its own port and run folder, the site keeps the pid file that stops it.
        Dim nginxPid As String = File.ReadAllText(Path.Combine(Site.Folder, "run", "nginx.pid"))
        ' Exit code 1 means the start ended with an error.
        Assert.Equal(1, Site.StartScript("", Site.Port, "run"))
        Assert.Equal(nginxPid, File.ReadAllText(Path.Combine(Site.Folder, "run", "nginx.pid")))
        ' A start on the port below this site's gives its FastCGI server this site's port, where nginx listens.
        Assert.Equal(1, Site.StartScript("", Site.Port - 1, "run-busy"))
    End Sub

    <Fact>
    Public Sub UserWithoutTheRoleIsSentToTheRefusalPage()
        Dim browser As New Browser(Site, "user")
        ' The page answers with a redirect, and the test reads its Location header rather than
        ' following it.
        Assert.Equal("/error/nonsecurityadmin.aspx", browser.Get("default.aspx").Headers.Location.OriginalString)
        Assert.Contains("""PS Browser Extension Settings"" permission", browser.Get("error/nonsecurityadmin.aspx").Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub SaveStoresTheFourSettingsAndThePageOpenedAgainShowsThemInAnotherSessionToo()
        Dim other As Browser = OpenAsAdministrator()
        Dim browser As Browser = OpenAsAdministrator()
        ' Posting SaveButton as __EVENTTARGET runs the Save link's postback, with the four field
        ' values the form would carry.
        browser.Post("__EVENTTARGET", "SaveButton", "BEAutoLogoutAfterClose", "False", "AttemptBrowserFormFill", "True", "BEAutoLogoutIdle", "30", "BrowserExtURL", "https://save.example.com")
        Assert.Contains("displayPopupMessage('Browser Extension Settings successfully saved.');", browser.Page)
        ' ORDER BY rowid gives the rows in the order they were stored, which the expected list
        ' follows.
        Assert.Equal({"BEAutoLogoutAfterClose|False", "AttemptBrowserFormFill|True", "BEAutoLogoutIdle|30", "BrowserExtURL|https://save.example.com"},
                     Site.Sql("SELECT SettingName, SettingValue FROM BrowserExtensionSettings ORDER BY rowid"))
        ' This session was opened before the save, so the new values it shows on its next request
        ' must come from the database, not from what it held before.
        other.Open()
        Assert.Contains("name=""BEAutoLogoutAfterClose"" value=""False"" checked=""checked""", other.Page)
        Assert.Contains("name=""AttemptBrowserFormFill"" value=""True"" checked=""checked""", other.Page)
        Assert.Contains("value=""30"" maxlength=""1000"" name=""BEAutoLogoutIdle""", other.Page)
        Assert.Contains("value=""https://save.example.com"" maxlength=""200"" name=""BrowserExtURL""", other.Page)
    End Sub

    <Fact>
    Public Sub AddPutsTheURLIntoTheGridAndTheDatabaseAndAnEmptyBoxAddsNothing()
        Site.Sql("DELETE FROM IgnoredURLs")
        Dim browser As Browser = OpenAsAdministrator()
        ' The post returns the page, so the new grid row is looked for in that response.
        Assert.Contains("intranet.example.com", browser.Post("__EVENTTARGET", "AddButton", "URL", "intranet.example.com"))
        browser.Post("__EVENTTARGET", "AddButton", "URL", "")
        ' The row has SiteID 0, UserID 0 and SystemWide True, values the page supplies, since the
        ' form posted only the URL.
        Assert.Equal({"intranet.example.com|0|0|True"}, Site.Sql("SELECT URL, SiteID, UserID, SystemWide FROM IgnoredURLs"))
    End Sub

    <Fact>
    Public Sub DeleteOnARowsMenuRemovesThatURL()
        Site.Sql("DELETE FROM IgnoredURLs; INSERT INTO IgnoredURLs (URL) VALUES ('first.example.com'), ('second.example.com')")
        Dim browser As Browser = OpenAsAdministrator()
        ' The pattern finds a row menu's Delete link. Group 1 is the menu's UniqueID inside the
        ' grid, and group 2 is the item's index in the menu's flattened item list. Regex.Match
        ' takes the first hit, which is the first row's.
        Dim firstRowsDelete As Match = Regex.Match(browser.Page, "__doPostBack\(&#39;(RadGrid1\$\w+\$RadMenu1)&#39;,&#39;(\d+)&#39;\)""><img[^>]*>Delete")
        browser.Post("__EVENTTARGET", firstRowsDelete.Groups(1).Value, "__EVENTARGUMENT", firstRowsDelete.Groups(2).Value)
        Assert.DoesNotContain("first.example.com", browser.Page)
        Assert.Contains("second.example.com", browser.Page)
        Assert.Equal({"second.example.com"}, Site.Sql("SELECT URL FROM IgnoredURLs"))
    End Sub

    <Fact>
    Public Sub SearchListsTheMatchingUsersAndGroupsOfSiteZeroWithTheAllUsersChoice()
        Site.Sql("DELETE FROM AllowedToUseExtension")
        Dim browser As Browser = OpenAsAdministrator()
        Search(browser, "1", "*", "User")
        ' The "*" search lists every user. The all-users choice comes first because the list was
        ' emptied, and the "SMITH" search shows that case is ignored.
        Assert.Equal({AllUsers, "Site Administrator", "John Smith", "Mary Jones"}, browser.ListTexts("SearchResultsListBox1"))
        Search(browser, "1", "SMITH", "User")
        Assert.Equal({AllUsers, "John Smith"}, browser.ListTexts("SearchResultsListBox1"))
        Search(browser, "1", "team", "Security Group")
        Assert.Equal({AllUsers, "Local Team"}, browser.ListTexts("SearchResultsListBox1"))
    End Sub

    <Theory>
    <InlineData("1", "AllowedToUseExtension")>
    <InlineData("2", "PreventUsersSaveLogins")>
    Public Sub GrantAndRevokeMoveEntriesBetweenTheListsAndStoreThem(tab As String, table As String)
        Site.Sql("DELETE FROM " & table)
        Dim browser As Browser = OpenAsAdministrator()
        Dim results As String = "SearchResultsListBox" & tab, permissions As String = "PermissionsListBox" & tab
        Search(browser, tab, "smith", "User")
        ' Index 1 is the first match, after the all-users choice at index 0.
        browser.Post("GrantButton" & tab, ">>", results, "1")
        Search(browser, tab, "team", "Security Group")
        browser.Post("GrantButton" & tab, ">>", results, "1")
        Assert.Equal({"John Smith", "Local Team"}, browser.ListTexts(permissions))
        Assert.Equal({AllUsers}, browser.ListTexts(results))
        ' The empty side of each row is stored as an empty string: jsmith with no group, and group
        ' 2 with no user.
        Assert.Equal({"jsmith|", "|2"}, Site.Sql("SELECT UserID, SecurityGroupID FROM " & table))

        ' Revokes the list's first item, John Smith, who returns to the results after the
        ' all-users choice.
        browser.Post("RevokeButton" & tab, "<<", permissions, "0")
        Assert.Equal({"Local Team"}, browser.ListTexts(permissions))
        Assert.Equal({AllUsers, "John Smith"}, browser.ListTexts(results))
        Assert.Equal({"|2"}, Site.Sql("SELECT UserID, SecurityGroupID FROM " & table))

        ' Index 0 is the all-users choice. Granting it replaces every entry of the list, because
        ' AddPermission deletes the rest first.
        browser.Post("GrantButton" & tab, ">>", results, "0")
        Assert.Equal({AllUsers}, browser.ListTexts(permissions))
        Assert.Equal({"0|0"}, Site.Sql("SELECT UserID, SecurityGroupID FROM " & table))

        ' Granted twice, a user is listed and stored twice; revoking one entry leaves the other.
        For Each grant As Integer In {1, 2}
            Search(browser, tab, "smith", "User")
            ' Index 0 is John Smith here, because the list now holds the all-users entry and the
            ' results no longer offer it.
            browser.Post("GrantButton" & tab, ">>", results, "0")
        Next
        ' After the two grants the list reads all users, John Smith, John Smith, so index 1 is the
        ' first of his two entries.
        browser.Post("RevokeButton" & tab, "<<", permissions, "1")
        Assert.Equal({AllUsers, "John Smith"}, browser.ListTexts(permissions))
        Assert.Equal({"0|0", "jsmith|"}, Site.Sql("SELECT UserID, SecurityGroupID FROM " & table))
    End Sub

    <Fact>
    Public Sub ActiveDirectoryGroupsShowTheirIconAndTooltipFromTheStoredListsAndTheGroupSearch()
        ' The stored lists flag an Active Directory group as "1", the group search as "True".
        Dim activeDirectory As String = "Active Directory Security Group|/images/securitygroups_12x12.png|Domain Admins"
        ' Group 1 is Domain Admins, an Active Directory group, and group 2 is Local Team, a local
        ' one; each expected item joins the values that ListItems reports for it.
        Dim local As String = "Local Security Group|/images/securitygroupslocal_12x12.png|Local Team"
        Site.Sql("DELETE FROM AllowedToUseExtension; INSERT INTO AllowedToUseExtension VALUES ('', '1'), ('', '2');" &
                 "DELETE FROM PreventUsersSaveLogins; INSERT INTO PreventUsersSaveLogins VALUES ('', '1'), ('', '2')")
        Dim browser As Browser = OpenAsAdministrator()
        For Each tab As String In {"1", "2"}
            Assert.Equal({activeDirectory, local}, browser.ListItems("PermissionsListBox" & tab))
            Search(browser, tab, "*", "Security Group")
            ' Skip(1) drops the all-users choice, which leads the results because neither list
            ' holds it.
            Assert.Equal({activeDirectory, local}, browser.ListItems("SearchResultsListBox" & tab).Skip(1))
        Next
    End Sub

    <Fact>
    Public Sub TheAllUsersChoiceIsOfferedOnlyWhileTheListLacksIt()
        Site.Sql("DELETE FROM AllowedToUseExtension; INSERT INTO AllowedToUseExtension VALUES ('jsmith', '');" &
                 "DELETE FROM PreventUsersSaveLogins; INSERT INTO PreventUsersSaveLogins VALUES ('0', '0')")
        Dim browser As Browser = OpenAsAdministrator()
        ' Before any search, tab 1's results hold only the all-users choice, since its list lacks
        ' it. Tab 2's results are empty, since its list has it.
        Assert.Equal({AllUsers}, browser.ListTexts("SearchResultsListBox1"))
        Assert.Empty(browser.ListTexts("SearchResultsListBox2"))
        Search(browser, "2", "*", "Security Group")
        Assert.DoesNotContain(AllUsers, browser.ListTexts("SearchResultsListBox2"))
        Search(browser, "1", "*", "Security Group")
        Assert.Contains(AllUsers, browser.ListTexts("SearchResultsListBox1"))
    End Sub

    <Fact>
    Public Sub SwitchingBetweenUserAndSecurityGroupClearsTheResultsAndEnablesViewMembersForGroupsOnly()
        Site.Sql("DELETE FROM AllowedToUseExtension")
        Dim browser As Browser = OpenAsAdministrator()
        Search(browser, "1", "*", "User")
        ' Posting the radio list's item UniqueID as the event target is its change postback; the
        ' posted value names the chosen option.
        browser.Post("__EVENTTARGET", "SearchForRadioButton1$1", "SearchForRadioButton1", "Security Group1")
        Assert.Equal({AllUsers}, browser.ListTexts("SearchResultsListBox1"))
        ' Enabled, the members button shows the black icon. Disabled, ASP.NET adds the
        ' aspNetDisabled class and the page shows the grey one.
        Assert.Contains("id=""ViewDetailsButton1"" src=""images/black-view-members-16.png""", browser.Page)
        browser.Post("__EVENTTARGET", "SearchForRadioButton1$0", "SearchForRadioButton1", "User1")
        Assert.Contains("id=""ViewDetailsButton1"" class=""aspNetDisabled"" src=""images/grey-view-members-16.png""", browser.Page)
    End Sub

End Class

''' <summary>
''' Runs the page against the site that the PassiveNodeSite fixture hosts, where the page must
''' refuse every change.
''' </summary>
Public Class PassiveNodeTests
    Implements IClassFixture(Of PassiveNodeSite)

    Private ReadOnly Site As Site

    ''' <summary>
    ''' The fixture is kept in a Site field, which is the type Browser takes.
    ''' </summary>
    Public Sub New(site As PassiveNodeSite)
        Me.Site = site
    End Sub

    <Fact>
    Public Sub OnThePassiveNodeAddSaveGrantAndRevokeAreDisabled()
        Dim page As String = New Browser(Site, "admin").Open()
        For Each link As String In {"AddButton", "SaveButton"}
            ' A disabled LinkButton renders without an href, with ASP.NET's aspNetDisabled class
            ' beside the page's disabled style.
            Assert.Contains("<a id=""" & link & """ class=""aspNetDisabled stLink2_Disabled"">", page)
        Next
        For Each button As String In {"GrantButton1", "RevokeButton1", "GrantButton2", "RevokeButton2"}
            ' [^\n]* lets other attributes stand between the name and onclick on the same line. A
            ' disabled button also gets an onclick that returns false.
            Assert.Matches("name=""" & button & """[^\n]* onclick=""return false;"" disabled=""disabled""", page)
        Next
    End Sub

End Class
