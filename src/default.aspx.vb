' Serves an admin settings page for the browser extension. On the first request it loads four
' settings from session into controls and fills two pairs of list boxes. One pair holds who may
' use the extension; the other holds who is prevented from saving logins. In each pair, Grant
' moves selected entries from the search results box into the permissions box and stores them
' through BrowserExtension, and Revoke reverses that. The everyone entry is found by its display
' text "* All Users and Security Groups", and both of its ID attributes are "0". A grid lists
' ignored URLs, each with a Delete menu, and Save writes the logout and form-fill settings.
Imports System.Web.UI
Imports Telerik.Web.UI
Imports Passwordstate


Partial Class admin_browserextension_default
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' All setup runs only on the first request. Postbacks skip it, so the list boxes are not
    ''' rebuilt here after a click and keep only what the page carries across plus what the click
    ''' handlers change.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not Page.IsPostBack Then

            ' Runs before any control is filled or the role is checked, and passes the path of
            ' this page.
            Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            ' Places a newline and then the styling markup returned by Common into the head
            ' literal.
            litHead.Text = System.Environment.NewLine & Common.ReturnCSSStyling()

            ' Response.Redirect with endResponse True stops the request, so no settings or
            ' membership lists are loaded for someone without this role.
            If Not SecurityAdmin.QueryIfSecurityAdminRole("PS Browser Extension Settings") Then
                Response.Redirect("/error/nonsecurityadmin.aspx", True)
            End If

            ' These four session keys seed the controls. SaveButton_Click writes the edited values
            ' to storage but does not write them back into these session keys.
            BEAutoLogoutAfterClose.SelectedValue = Session("BEAutoLogoutAfterClose")
            AttemptBrowserFormFill.SelectedValue = Session("AttemptBrowserFormFill")
            BEAutoLogoutIdle.Text = Session("BEAutoLogoutIdle")
            BrowserExtURL.Text = Session("BrowserExtURL")

            ' Both loaders only add items, so they rely on starting from empty list boxes. That
            ' holds because this block runs only on the first request.
            QueryAllowedToUseExtension()

            QueryPreventUsersFromSaving()


            '******************************************************
            ' *** If this is a passive site, disable button etc ***
            '******************************************************
            If Session("PassiveNode") = True Then
                ' *** Tab 1 ***
                AddButton.Enabled = False
                ' Setting OnClientClick to Nothing also drops any client script attached in
                ' markup, on top of disabling the server control.
                AddButton.OnClientClick = Nothing
                AddButton.CssClass = "stLink2_Disabled"
                SaveButton.Enabled = False
                SaveButton.OnClientClick = Nothing
                SaveButton.CssClass = "stLink2_Disabled"

                ' *** tab 2 ***
                GrantButton1.Enabled = False
                ' On the grant and revoke buttons, the onclick attribute returning false cancels
                ' the click in the browser, in addition to Enabled being False and the disabled
                ' style being applied.
                GrantButton1.Attributes("OnClick") = "return false;"
                GrantButton1.CssClass = "stLink2_Disabled"
                RevokeButton1.Enabled = False
                RevokeButton1.Attributes("OnClick") = "return false;"
                RevokeButton1.CssClass = "stLink2_Disabled"

                ' *** tab 3 ***
                GrantButton2.Enabled = False
                GrantButton2.Attributes("OnClick") = "return false;"
                GrantButton2.CssClass = "stLink2_Disabled"
                RevokeButton2.Enabled = False
                RevokeButton2.Attributes("OnClick") = "return false;"
                RevokeButton2.CssClass = "stLink2_Disabled"

            End If

        End If

    End Sub

    ''' <summary>
    ''' The menu value is "SettingID¿URL" as built in RadGrid1_ItemDataBound. For example,
    ''' "42¿intranet/login" splits into 42, which goes through CInt, and "intranet/login". If the
    ''' URL itself contained ¿, only the text before it would be passed. Any item text other than
    ''' "Delete" does nothing.
    ''' </summary>
    Protected Sub RadMenu1_ItemClick(ByVal sender As Object, ByVal e As RadMenuEventArgs)
        Dim strCmdArg As String = e.Item.Value
        Dim strArgs As String()

        strArgs = strCmdArg.Split("¿"c)

        Select Case e.Item.Text
            Case "Delete"
                ' Delete
                BrowserExtension.DeleteIgnoredURL(CInt(strArgs(0)), strArgs(1))
                ' Rebind makes the grid raise NeedDataSource again, so the list is reloaded from
                ' storage and shows the deletion.
                RadGrid1.Rebind()
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Called by the grid whenever it needs rows, including after each Rebind. It passes an empty
    ''' string as the filter argument.
    ''' </summary>
    Protected Sub RadGrid1_NeedDataSource(ByVal sender As Object, ByVal e As GridNeedDataSourceEventArgs) Handles RadGrid1.NeedDataSource
        RadGrid1.DataSource = BrowserExtension.QueryIgnoredURLs("")
    End Sub

    Protected Sub RadGrid1_ItemDataBound(sender As Object, e As Telerik.Web.UI.GridItemEventArgs) Handles RadGrid1.ItemDataBound
        ' Each row's Delete item carries the row's keys in the form that RadMenu1_ItemClick splits.
        If TypeOf e.Item Is GridDataItem Then
            Dim item As GridDataItem = CType(e.Item, GridDataItem)
            ' Items(0).Items(0) is the first child of the first root item in the row's menu, so
            ' the row template must keep Delete there. GetDataKeyValue requires SettingID and URL
            ' to be listed as the grid's data keys.
            CType(item.FindControl("RadMenu1"), RadMenu).Items(0).Items(0).Value = item.GetDataKeyValue("SettingID") & "¿" & item.GetDataKeyValue("URL")
        End If
    End Sub

    ''' <summary>
    ''' Adds the typed URL with fixed further arguments "0", "0" and "True", then clears the box and
    ''' rebinds so the new entry appears.
    ''' </summary>
    Protected Sub AddButton_Click(sender As Object, e As EventArgs) Handles AddButton.Click

        ' Empty input is ignored, and nothing is stored or rebound.
        If URL.Text <> "" Then
            BrowserExtension.AddIgnoredURL(URL.Text, "0", "0", "True")
            URL.Text = ""
            RadGrid1.Rebind()
        End If

    End Sub

#Region "Allowed To Use Extension"

    ''' <summary>
    ''' Turns each stored row into a list item for PermissionsListBox1. An empty UserID means a
    ''' security group, valued by SecurityGroupID. A UserID of "0" means the everyone entry. Any
    ''' other UserID is a single user. When rows exist, the everyone entry is offered in the search
    ''' results only if it is not already granted. When there are no rows, blnItemFound stays False
    ''' and the block at the end offers it instead. The two paths are mutually exclusive, so the
    ''' entry is offered at most once.
    ''' </summary>
    Public Sub QueryAllowedToUseExtension()
        Dim dt As DataTable
        Dim blnItemFound As Boolean = False

        dt = BrowserExtension.QueryAllowedToUseExtension()

        ' The empty branch does nothing, and the no-rows case is handled after dt.Dispose by
        ' checking blnItemFound.
        If dt.Rows.Count = 0 Then
        Else

            For Each dr As DataRow In dt.Rows

                blnItemFound = True

                If dr("UserID").ToString = "" Then
                    Dim rlBoxItem As RadListBoxItem = New RadListBoxItem(dr("UserSecurityGroup").ToString, dr("SecurityGroupID").ToString)

                    ' Stored rows mark an Active Directory group with the string "1". Search
                    ' results, by contrast, are checked against "True" in QuerySecurityGroups1.
                    If dr("ADSecurityGroup").ToString = "1" Then

                        rlBoxItem.ImageUrl = "~/images/securitygroups_12x12.png"
                        rlBoxItem.ToolTip = "Active Directory Security Group"
                        rlBoxItem.Attributes.Add("UserID", "")
                        ' The group's ID goes into an attribute because GrantButton1_Click and
                        ' RevokeButton1_Click read attributes, not the item's Value.
                        rlBoxItem.Attributes.Add("SecurityGroupID", dr("SecurityGroupID"))

                        rlBoxItem.Attributes.Add("MemberType", "Active Directory Security Group")

                    Else

                        rlBoxItem.ImageUrl = "~/images/securitygroupslocal_12x12.png"
                        rlBoxItem.ToolTip = "Local Security Group"
                        rlBoxItem.Attributes.Add("UserID", "")
                        rlBoxItem.Attributes.Add("SecurityGroupID", dr("SecurityGroupID"))
                        rlBoxItem.Attributes.Add("MemberType", "Local Security Group")

                    End If

                    PermissionsListBox1.Items.Add(rlBoxItem)

                ElseIf dr("UserID").ToString = "0" Then
                    ' For the everyone row, the row's name columns are ignored and a fixed text
                    ' and "0" values are used. AllUsersHavePermissions1 depends on that exact
                    ' text.
                    Dim rlBoxItem1 = New RadListBoxItem("* All Users and Security Groups", "0")

                    rlBoxItem1.ImageUrl = "~/images/allusers_12x12.png"
                    rlBoxItem1.ToolTip = "All Users and Security Groups"
                    rlBoxItem1.Attributes.Add("UserID", "0")
                    rlBoxItem1.Attributes.Add("SecurityGroupID", "0")

                    PermissionsListBox1.Items.Add(rlBoxItem1)

                Else
                    ' User items display the UserSecurityGroup column and are valued by UserID.
                    ' The tooltip adds the ID in parentheses, for example "Name (17)".
                    Dim rlBoxItem As RadListBoxItem = New RadListBoxItem(dr("UserSecurityGroup").ToString, dr("UserID").ToString)

                    rlBoxItem.ImageUrl = "~/images/useraccount_12x12.png"
                    rlBoxItem.ToolTip = dr("UserSecurityGroup").ToString & " (" & dr("UserID").ToString & ")"
                    rlBoxItem.Attributes.Add("UserID", dr("UserID").ToString)
                    rlBoxItem.Attributes.Add("SecurityGroupID", "")
                    PermissionsListBox1.Items.Add(rlBoxItem)

                End If

            Next

            ' The item is created in every case but added only when no loaded row was the everyone
            ' entry.
            Dim item As RadListBoxItem = New RadListBoxItem("* All Users and Security Groups", "0")
            If AllUsersHavePermissions1() = False Then
                item.ImageUrl = "~/images/allusers_12x12.png"
                item.ToolTip = "All Users and Security Groups"
                item.Attributes.Add("UserID", "0")
                item.Attributes.Add("SecurityGroupID", "0")
                SearchResultsListBox1.Items.Add(item)
            End If

        End If

        dt.Dispose()

        ' Reached with blnItemFound False only when the table had no rows, so the everyone entry
        ' is always offered in that case.
        If blnItemFound = False Then
            Dim item2 As RadListBoxItem = New RadListBoxItem("* All Users and Security Groups", "0")
            item2.ImageUrl = "~/images/allusers_12x12.png"
            item2.ToolTip = "All Users and Security Groups"
            item2.Attributes.Add("UserID", "0")
            item2.Attributes.Add("SecurityGroupID", "0")
            SearchResultsListBox1.Items.Add(item2)
        End If

    End Sub

    ''' <summary>
    ''' Scans the current contents of PermissionsListBox1 by display text, not by value, and does
    ''' not stop early. Because it reads the list as it stands, moves made by Grant or Revoke
    ''' earlier in the same request are reflected.
    ''' </summary>
    Public Function AllUsersHavePermissions1() As Boolean

        Dim AllUsersFound As Boolean = False
        Dim i As Integer

        For i = Me.PermissionsListBox1.Items.Count - 1 To 0 Step -1
            If Me.PermissionsListBox1.Items.Item(i).Text = "* All Users and Security Groups" Then
                AllUsersFound = True
            End If
        Next

        Return AllUsersFound

    End Function

    ''' <summary>
    ''' Clears earlier results before searching, then branches on the radio value "User1" to search
    ''' users or security groups.
    ''' </summary>
    Protected Sub SearchButton1_Click(sender As Object, e As ImageClickEventArgs) Handles SearchButton1.Click

        SearchResultsListBox1.Items.Clear()

        If SearchForRadioButton1.SelectedValue = "User1" Then
            ' User
            QueryUserAccounts1("SearchResultsListBox")
        Else
            ' Security Group
            QuerySecurityGroups1()
        End If

    End Sub

    ''' <summary>
    ''' An empty search box adds nothing, not even the everyone entry, so the cleared list stays
    ''' empty. Otherwise the everyone entry is added first if not yet granted, and then the matching
    ''' users are added. Only rows whose SiteID equals "0" are kept.
    ''' </summary>
    Public Sub QueryUserAccounts1(strSearchResultsListBox As String)
        Dim strSearchString As String = ""
        Dim dt As DataTable
        Dim blnItemFound As Boolean = False

        If SearchTextBox1.Text <> "" Then

            ' *** If this fails for some reason, add it manually as a backup???
            If AllUsersHavePermissions1() = False Then
                Dim item As New RadListBoxItem("* All Users and Security Groups", "0")
                item.ImageUrl = "~/images/allusers_12x12.png"
                item.ToolTip = "All Users and Security Groups"
                item.Attributes.Add("UserID", "0")
                item.Attributes.Add("SecurityGroupID", "0")
                SearchResultsListBox1.Items.Add(item)
            End If

            ' *** Get a list of Users that match the search criteria ***
            If SearchTextBox1.Text = "*" Then
                strSearchString = "" ' Therefore we'll get everything
            Else
                strSearchString = SearchTextBox1.Text
            End If

            ' The search text is passed unchanged apart from "*", which becomes an empty string.
            ' The two Boolean arguments are fixed.
            dt = Passwordstate.User.SearchForUsers(strSearchString, False, True)

            If dt.Rows.Count = 0 Then
            Else

                For Each dr As DataRow In dt.Rows
                    ' Rows with any SiteID other than "0" are skipped and do not set blnItemFound.
                    If dr("SiteID") = "0" Then

                        blnItemFound = True

                        ' Text is "FirstName Surname" and the value is UserID. The SecurityGroupID
                        ' attribute is empty, which marks the entry as a user when it is granted
                        ' or revoked.
                        Dim rlBoxItem2 As New RadListBoxItem(dr("FirstName").ToString & " " & dr("Surname").ToString, dr("UserID").ToString)
                        rlBoxItem2.ImageUrl = "~/images/useraccount_12x12.png"
                        rlBoxItem2.ToolTip = dr("FirstName").ToString & " " & dr("Surname").ToString & " (" & dr("UserID").ToString & ")"
                        rlBoxItem2.Attributes.Add("UserID", dr("UserID").ToString)
                        rlBoxItem2.Attributes.Add("SecurityGroupID", "")

                        SearchResultsListBox1.Items.Add(rlBoxItem2)
                    End If
                Next

            End If

            dt.Dispose()

            If blnItemFound = False Then

            End If

        End If

    End Sub

    ''' <summary>
    ''' Follows the same guard and "*" handling as QueryUserAccounts1, but searches security groups.
    ''' Group items are built from text only, without a value, because grant and revoke read only
    ''' the UserID and SecurityGroupID attributes.
    ''' </summary>
    Public Sub QuerySecurityGroups1()

        If SearchTextBox1.Text <> "" Then

            Dim strSearchString As String = ""
            Dim dt As DataTable
            Dim blnItemFound As Boolean = False

            If SearchTextBox1.Text = "*" Then
                strSearchString = "" ' Therefore we'll get everything
            Else
                strSearchString = SearchTextBox1.Text
            End If

            ' *** Return everything here ***
            Dim item As New RadListBoxItem("* All Users and Security Groups", "0")

            If AllUsersHavePermissions1() = False Then
                item.ImageUrl = "~/images/allusers_12x12.png"
                item.ToolTip = "All Users and Security Groups"
                item.Attributes.Add("UserID", "0")
                item.Attributes.Add("SecurityGroupID", "0")
                SearchResultsListBox1.Items.Add(item)
            End If

            ' Passes the prepared search string and a fixed False to the group search.
            dt = SecurityGroup.SearchForSecurityGroups(strSearchString, False)

            If dt.Rows.Count = 0 Then
            Else

                For Each dr As DataRow In dt.Rows

                    If dr("SiteID") = "0" Then

                        blnItemFound = True

                        Dim rlBoxItem As New RadListBoxItem(dr("SecurityGroupName").ToString)

                        ' Search rows mark an Active Directory group with the string "True", which
                        ' is what a Boolean column gives from ToString. Loaded permission rows use
                        ' "1" instead.
                        If dr("ADSecurityGroup").ToString() = "True" Then
                            rlBoxItem.ImageUrl = "~/images/securitygroups_12x12.png"
                            rlBoxItem.ToolTip = "Active Directory Security Group"
                            rlBoxItem.Attributes.Add("UserID", "")
                            rlBoxItem.Attributes.Add("SecurityGroupID", dr("SecurityGroupID"))
                            rlBoxItem.Attributes.Add("MemberType", "Active Directory Security Group")
                        Else
                            rlBoxItem.ImageUrl = "~/images/securitygroupslocal_12x12.png"
                            rlBoxItem.ToolTip = "Local Security Group"
                            rlBoxItem.Attributes.Add("UserID", "")
                            rlBoxItem.Attributes.Add("SecurityGroupID", dr("SecurityGroupID"))
                            rlBoxItem.Attributes.Add("MemberType", "Local Security Group")

                        End If

                        SearchResultsListBox1.Items.Add(rlBoxItem)
                    End If
                Next

            End If

            dt.Dispose()

            If blnItemFound = False Then

            End If

        End If

    End Sub

    ''' <summary>
    ''' Switching between user and group search empties the results. The view-details button is
    ''' enabled with the dark icon only for group search, and shows greyed for user search. The
    ''' everyone entry is re-offered at once if it is not granted, so it is visible before any
    ''' search runs.
    ''' </summary>
    Protected Sub SearchForRadioButton1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SearchForRadioButton1.SelectedIndexChanged

        SearchResultsListBox1.Items.Clear()

        If SearchForRadioButton1.SelectedValue = "User1" Then
            ViewDetailsButton1.Enabled = False
            ViewDetailsButton1.ImageUrl = "~/images/grey-view-members-16.png"
        Else
            ViewDetailsButton1.Enabled = True
            ViewDetailsButton1.ImageUrl = "~/images/black-view-members-16.png"
        End If

        If AllUsersHavePermissions1() = False Then
            Dim item As RadListBoxItem = New RadListBoxItem("* All Users and Security Groups", "0")
            item.ImageUrl = "~/images/allusers_12x12.png"
            item.ToolTip = "All Users and Security Groups"
            item.Attributes.Add("UserID", "0")
            item.Attributes.Add("SecurityGroupID", "0")
            SearchResultsListBox1.Items.Add(item)
        End If

    End Sub

    ''' <summary>
    ''' Walks the search results from the last index down. Each selected index stores and moves
    ''' SearchResultsListBox1.SelectedItem. Counting down keeps lower indexes valid if an item
    ''' leaves this list.
    ''' </summary>
    Protected Sub GrantButton1_Click(sender As Object, e As EventArgs) Handles GrantButton1.Click

        For i As Integer = Me.SearchResultsListBox1.Items.Count - 1 To 0 Step -1

            If SearchResultsListBox1.Items.Item(i).Selected = True Then

                ' Granting the everyone entry stores "0", "0" and clears the displayed
                ' permissions, so the everyone entry becomes the only item shown.
                If SearchResultsListBox1.SelectedItem.Text = "* All Users and Security Groups" Then
                    BrowserExtension.AddAllowedToUseExtension("0", "0")

                    PermissionsListBox1.Items.Clear()
                    PermissionsListBox1.Items.Add(SearchResultsListBox1.SelectedItem)
                Else
                    ' For a user, SecurityGroupID is empty and UserID is set. For a group it is
                    ' the reverse. Both are passed in that order.
                    BrowserExtension.AddAllowedToUseExtension(SearchResultsListBox1.SelectedItem.Attributes("SecurityGroupID"), SearchResultsListBox1.SelectedItem.Attributes("UserID"))

                    PermissionsListBox1.Items.Add(SearchResultsListBox1.SelectedItem)

                End If

            End If

        Next

        ' Items are sorted after all moves, and then the selection is cleared so the moved items
        ' do not stay selected in their new list.
        PermissionsListBox1.SortItems()

        PermissionsListBox1.ClearSelection()

    End Sub

    ''' <summary>
    ''' The reverse of GrantButton1_Click. Each selected pass removes the stored entry using the
    ''' item's two ID attributes, which are "0" and "0" for the everyone entry, and then puts the
    ''' item back in the search results.
    ''' </summary>
    Protected Sub RevokeButton1_Click(sender As Object, e As EventArgs) Handles RevokeButton1.Click

        For i As Integer = Me.PermissionsListBox1.Items.Count - 1 To 0 Step -1

            If PermissionsListBox1.Items.Item(i).Selected = True Then

                BrowserExtension.RemoveAllowedToUseExtension(PermissionsListBox1.SelectedItem.Attributes("SecurityGroupID"), PermissionsListBox1.SelectedItem.Attributes("UserID"))

                SearchResultsListBox1.Items.Add(PermissionsListBox1.SelectedItem)

            End If

        Next

        SearchResultsListBox1.SortItems()

        SearchResultsListBox1.ClearSelection()

    End Sub

    ''' <summary>
    ''' Mirrors QueryAllowedToUseExtension for the prevent-saving data, filling PermissionsListBox2
    ''' and offering the everyone entry in SearchResultsListBox2 under the same two mutually
    ''' exclusive conditions.
    ''' </summary>
    Public Sub QueryPreventUsersFromSaving()
        Dim dt As DataTable
        Dim blnItemFound As Boolean = False

        dt = BrowserExtension.QueryPreventUsersFromSaving()

        If dt.Rows.Count = 0 Then
        Else

            For Each dr As DataRow In dt.Rows

                blnItemFound = True

                If dr("UserID").ToString = "" Then
                    Dim rlBoxItem As RadListBoxItem = New RadListBoxItem(dr("UserSecurityGroup").ToString, dr("SecurityGroupID").ToString)

                    ' As in the other loader, stored rows mark an Active Directory group with "1".
                    If dr("ADSecurityGroup").ToString = "1" Then

                        rlBoxItem.ImageUrl = "~/images/securitygroups_12x12.png"
                        rlBoxItem.ToolTip = "Active Directory Security Group"
                        rlBoxItem.Attributes.Add("UserID", "")
                        rlBoxItem.Attributes.Add("SecurityGroupID", dr("SecurityGroupID"))

                        rlBoxItem.Attributes.Add("MemberType", "Active Directory Security Group")

                    Else

                        rlBoxItem.ImageUrl = "~/images/securitygroupslocal_12x12.png"
                        rlBoxItem.ToolTip = "Local Security Group"
                        rlBoxItem.Attributes.Add("UserID", "")
                        rlBoxItem.Attributes.Add("SecurityGroupID", dr("SecurityGroupID"))
                        rlBoxItem.Attributes.Add("MemberType", "Local Security Group")

                    End If

                    PermissionsListBox2.Items.Add(rlBoxItem)

                ElseIf dr("UserID").ToString = "0" Then
                    Dim rlBoxItem1 = New RadListBoxItem("* All Users and Security Groups", "0")

                    rlBoxItem1.ImageUrl = "~/images/allusers_12x12.png"
                    rlBoxItem1.ToolTip = "All Users and Security Groups"
                    rlBoxItem1.Attributes.Add("UserID", "0")
                    rlBoxItem1.Attributes.Add("SecurityGroupID", "0")

                    PermissionsListBox2.Items.Add(rlBoxItem1)

                Else
                    Dim rlBoxItem As RadListBoxItem = New RadListBoxItem(dr("UserSecurityGroup").ToString, dr("UserID").ToString)

                    rlBoxItem.ImageUrl = "~/images/useraccount_12x12.png"
                    rlBoxItem.ToolTip = dr("UserSecurityGroup").ToString & " (" & dr("UserID").ToString & ")"
                    rlBoxItem.Attributes.Add("UserID", dr("UserID").ToString)
                    rlBoxItem.Attributes.Add("SecurityGroupID", "")
                    PermissionsListBox2.Items.Add(rlBoxItem)

                End If

            Next

            ' This is added only when rows existed and none was the everyone entry. The no-rows
            ' case is handled at the end of the method.
            Dim item As RadListBoxItem = New RadListBoxItem("* All Users and Security Groups", "0")
            If AllUsersHavePermissions2() = False Then
                item.ImageUrl = "~/images/allusers_12x12.png"
                item.ToolTip = "All Users and Security Groups"
                item.Attributes.Add("UserID", "0")
                item.Attributes.Add("SecurityGroupID", "0")
                SearchResultsListBox2.Items.Add(item)
            End If

        End If

        dt.Dispose()

        If blnItemFound = False Then
            Dim item2 As RadListBoxItem = New RadListBoxItem("* All Users and Security Groups", "0")
            item2.ImageUrl = "~/images/allusers_12x12.png"
            item2.ToolTip = "All Users and Security Groups"
            item2.Attributes.Add("UserID", "0")
            item2.Attributes.Add("SecurityGroupID", "0")
            SearchResultsListBox2.Items.Add(item2)
        End If

    End Sub

    ''' <summary>
    ''' Performs the same text scan as AllUsersHavePermissions1, but over PermissionsListBox2.
    ''' </summary>
    Public Function AllUsersHavePermissions2() As Boolean

        Dim AllUsersFound As Boolean = False
        Dim i As Integer

        For i = Me.PermissionsListBox2.Items.Count - 1 To 0 Step -1
            If Me.PermissionsListBox2.Items.Item(i).Text = "* All Users and Security Groups" Then
                AllUsersFound = True
            End If
        Next

        Return AllUsersFound

    End Function


    ''' <summary>
    ''' Clears the second results list and branches on the radio value "User2".
    ''' </summary>
    Protected Sub SearchButton2_Click(sender As Object, e As ImageClickEventArgs) Handles SearchButton2.Click

        SearchResultsListBox2.Items.Clear()

        If SearchForRadioButton2.SelectedValue = "User2" Then
            ' User
            QueryUserAccounts2("SearchResultsListBox")
        Else
            ' Security Group
            QuerySecurityGroups2()
        End If

    End Sub


    ''' <summary>
    ''' Behaves like QueryUserAccounts1, but reads SearchTextBox2 and fills SearchResultsListBox2.
    ''' Empty search text adds nothing, and only rows whose SiteID equals "0" are listed.
    ''' </summary>
    Public Sub QueryUserAccounts2(strSearchResultsListBox As String)
        Dim strSearchString As String = ""
        Dim dt As DataTable
        Dim blnItemFound As Boolean = False

        If SearchTextBox2.Text <> "" Then

            ' *** If this fails for some reason, add it manually as a backup???
            If AllUsersHavePermissions2() = False Then
                Dim item As New RadListBoxItem("* All Users and Security Groups", "0")
                item.ImageUrl = "~/images/allusers_12x12.png"
                item.ToolTip = "All Users and Security Groups"
                item.Attributes.Add("UserID", "0")
                item.Attributes.Add("SecurityGroupID", "0")
                SearchResultsListBox2.Items.Add(item)
            End If

            ' *** Get a list of Users that match the search criteria ***
            If SearchTextBox2.Text = "*" Then
                strSearchString = "" ' Therefore we'll get everything
            Else
                strSearchString = SearchTextBox2.Text
            End If

            dt = Passwordstate.User.SearchForUsers(strSearchString, False, True)

            If dt.Rows.Count = 0 Then
            Else

                For Each dr As DataRow In dt.Rows
                    If dr("SiteID") = "0" Then

                        blnItemFound = True

                        Dim rlBoxItem2 As New RadListBoxItem(dr("FirstName").ToString & " " & dr("Surname").ToString, dr("UserID").ToString)
                        rlBoxItem2.ImageUrl = "~/images/useraccount_12x12.png"
                        rlBoxItem2.ToolTip = dr("FirstName").ToString & " " & dr("Surname").ToString & " (" & dr("UserID").ToString & ")"
                        rlBoxItem2.Attributes.Add("UserID", dr("UserID").ToString)
                        rlBoxItem2.Attributes.Add("SecurityGroupID", "")

                        SearchResultsListBox2.Items.Add(rlBoxItem2)
                    End If
                Next

            End If

            dt.Dispose()

            If blnItemFound = False Then

            End If

        End If

    End Sub

    ''' <summary>
    ''' Behaves like QuerySecurityGroups1 for the second list. The Active Directory icon is chosen
    ''' when ADSecurityGroup reads "True".
    ''' </summary>
    Public Sub QuerySecurityGroups2()

        If SearchTextBox2.Text <> "" Then

            Dim strSearchString As String = ""
            Dim dt As DataTable
            Dim blnItemFound As Boolean = False

            If SearchTextBox2.Text = "*" Then
                strSearchString = "" ' Therefore we'll get everything
            Else
                strSearchString = SearchTextBox2.Text
            End If

            ' *** Return everything here ***
            Dim item As New RadListBoxItem("* All Users and Security Groups", "0")

            If AllUsersHavePermissions2() = False Then
                item.ImageUrl = "~/images/allusers_12x12.png"
                item.ToolTip = "All Users and Security Groups"
                item.Attributes.Add("UserID", "0")
                item.Attributes.Add("SecurityGroupID", "0")
                SearchResultsListBox2.Items.Add(item)
            End If

            dt = SecurityGroup.SearchForSecurityGroups(strSearchString, False)

            If dt.Rows.Count = 0 Then
            Else

                For Each dr As DataRow In dt.Rows

                    If dr("SiteID") = "0" Then

                        blnItemFound = True

                        Dim rlBoxItem As New RadListBoxItem(dr("SecurityGroupName").ToString)

                        If dr("ADSecurityGroup").ToString() = "True" Then
                            rlBoxItem.ImageUrl = "~/images/securitygroups_12x12.png"
                            rlBoxItem.ToolTip = "Active Directory Security Group"
                            rlBoxItem.Attributes.Add("UserID", "")
                            rlBoxItem.Attributes.Add("SecurityGroupID", dr("SecurityGroupID"))
                            rlBoxItem.Attributes.Add("MemberType", "Active Directory Security Group")
                        Else
                            rlBoxItem.ImageUrl = "~/images/securitygroupslocal_12x12.png"
                            rlBoxItem.ToolTip = "Local Security Group"
                            rlBoxItem.Attributes.Add("UserID", "")
                            rlBoxItem.Attributes.Add("SecurityGroupID", dr("SecurityGroupID"))
                            rlBoxItem.Attributes.Add("MemberType", "Local Security Group")

                        End If

                        SearchResultsListBox2.Items.Add(rlBoxItem)
                    End If
                Next

            End If

            dt.Dispose()

            If blnItemFound = False Then

            End If

        End If

    End Sub

    ''' <summary>
    ''' Toggles ViewDetailsButton2 the same way as on the first tab, and re-offers the everyone
    ''' entry when PermissionsListBox2 does not contain it.
    ''' </summary>
    Protected Sub SearchForRadioButton2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SearchForRadioButton2.SelectedIndexChanged

        SearchResultsListBox2.Items.Clear()

        If SearchForRadioButton2.SelectedValue = "User2" Then
            ViewDetailsButton2.Enabled = False
            ViewDetailsButton2.ImageUrl = "~/images/grey-view-members-16.png"
        Else
            ViewDetailsButton2.Enabled = True
            ViewDetailsButton2.ImageUrl = "~/images/black-view-members-16.png"
        End If

        If AllUsersHavePermissions2() = False Then
            Dim item As RadListBoxItem = New RadListBoxItem("* All Users and Security Groups", "0")
            item.ImageUrl = "~/images/allusers_12x12.png"
            item.ToolTip = "All Users and Security Groups"
            item.Attributes.Add("UserID", "0")
            item.Attributes.Add("SecurityGroupID", "0")
            SearchResultsListBox2.Items.Add(item)
        End If

    End Sub

    ''' <summary>
    ''' Stores each selected entry through AddPreventUsersSaveLogins and moves it into
    ''' PermissionsListBox2. Picking the everyone entry stores "0", "0" and leaves it as the only
    ''' item shown.
    ''' </summary>
    Protected Sub GrantButton2_Click(sender As Object, e As EventArgs) Handles GrantButton2.Click

        For i As Integer = Me.SearchResultsListBox2.Items.Count - 1 To 0 Step -1

            If SearchResultsListBox2.Items.Item(i).Selected = True Then

                If SearchResultsListBox2.SelectedItem.Text = "* All Users and Security Groups" Then
                    BrowserExtension.AddPreventUsersSaveLogins("0", "0")

                    PermissionsListBox2.Items.Clear()
                    PermissionsListBox2.Items.Add(SearchResultsListBox2.SelectedItem)
                Else
                    BrowserExtension.AddPreventUsersSaveLogins(SearchResultsListBox2.SelectedItem.Attributes("SecurityGroupID"), SearchResultsListBox2.SelectedItem.Attributes("UserID"))

                    PermissionsListBox2.Items.Add(SearchResultsListBox2.SelectedItem)

                End If

            End If

        Next

        PermissionsListBox2.SortItems()

        PermissionsListBox2.ClearSelection()

    End Sub

    ''' <summary>
    ''' Removes each selected entry through RemovePreventUsersSaveLogins using its two ID
    ''' attributes, returns it to SearchResultsListBox2, then sorts and clears the selection there.
    ''' </summary>
    Protected Sub RevokeButton2_Click(sender As Object, e As EventArgs) Handles RevokeButton2.Click

        For i As Integer = Me.PermissionsListBox2.Items.Count - 1 To 0 Step -1

            If PermissionsListBox2.Items.Item(i).Selected = True Then

                BrowserExtension.RemovePreventUsersSaveLogins(PermissionsListBox2.SelectedItem.Attributes("SecurityGroupID"), PermissionsListBox2.SelectedItem.Attributes("UserID"))

                SearchResultsListBox2.Items.Add(PermissionsListBox2.SelectedItem)

            End If

        Next

        SearchResultsListBox2.SortItems()

        SearchResultsListBox2.ClearSelection()

    End Sub

#End Region

    ''' <summary>
    ''' Passes the four control values to storage exactly as entered, with no checks in this
    ''' handler. It then queues a startup script that calls the client function displayPopupMessage,
    ''' which must exist on the rendered page.
    ''' </summary>
    Protected Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click

        BrowserExtension.UpdateExtensionLogoutSettings(BEAutoLogoutAfterClose.SelectedValue, BEAutoLogoutIdle.Text, AttemptBrowserFormFill.SelectedValue, BrowserExtURL.Text)

        Dim strJavascript As String

        strJavascript = "displayPopupMessage('Browser Extension Settings successfully saved.');"
        ' Registering a second script under the same type and key "RunJavascript" in one request
        ' would be ignored, so only one message can be queued this way per postback.
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "RunJavascript", strJavascript, True)

    End Sub

End Class
