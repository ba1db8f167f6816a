<%@ page language="VB" autoeventwireup="false" codebehind="default.aspx.vb" inherits="admin_browserextension_default" validaterequest="true" strict="true" viewStateEncryptionMode="Always" EnableSessionState="True"%>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
    <link rel="stylesheet" type="text/css" href="~/App_Themes/stylesheet-8000.css" />
    <link rel="stylesheet" type="text/css" href="~/App_Themes/Menu.Metro.css" />
   <script type="text/javascript" src="/App_JScript/jquery-3.4.1.min.js"></script>
<script type="text/javascript" src="/App_JScript/cs_library-8692.min.js"></script>
    <title></title>
    
    <asp:Literal runat="server" ID="litHead"></asp:Literal>
    <style type="text/css">
    .loadingImage
    {
        float: left;
        padding-top: 5px;
        padding-left: 5px;
    }
    .style1
    {
        height: 25px;
        width: 25px;
    }
</style>
    <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">

        <script type="text/javascript">

            function pageLoad() {
                listBox1 = $find("<%= SearchResultsListBox1.ClientID %>");
                listBox2 = $find("<%= PermissionsListBox1.ClientID %>");
                Telerik.Web.UI.Grid.UpdateLookupData = function () { }; // stops some quirky logic around the Grid.UpdateLookupData property, which causes wierd issues with the browsers back/forward buttons

                setMaxLength();
                listBox1 = $find("<%= SearchResultsListBox2.ClientID %>");
                listBox2 = $find("<%= PermissionsListBox2.ClientID %>");
            }

            function onRequestStart(sender, args) {
                if (args.get_eventArgument().indexOf("MainPanel") == -1) {
                    if (args.get_eventTarget().indexOf("pickerImage") >= 0
                        || args.get_eventTarget().indexOf("MainPanel") >= 0
                        || args.get_eventTarget().indexOf("ViewRequestDetails") >= 0
                        ) {
                        return;
                    }
                    else {
                        args.set_enableAjax(false);
                    }
                }
            }

            function onGridMenuClicked1(sender, args) {
                var target = event.target || event.srcElement;
                var parent = target.parentNode;
                while (parent != null) {
                    if (parent.tagName == "LI") {
                        var index = parseInt(parent.getAttribute("value"));
                        sender.Index = index;
                        return;
                    }
                    parent = parent.parentNode;
                }
            }

            //-- Begin Allowed To Use The Extension Tab Page
            function showLoadingPanel1(sender) {
                Telerik.Web.UI.RadAjaxLoadingPanel.getCurrent(sender).show();
            }

            function ShowLoadingAllowedToUseTheExtensionPage() {
                if ($("#PermissionsListBox1 .rlbItem").length == 1) {
                    $("#PermissionsListBox1 .rlbItem").html("");
                }

                $find('RadAjaxLoadingPanel1').show('MainPanel');
            }

            function ShowLoadingPanels() {
                alert('here');
            }

            function searchButtonClicked1() {
                $find('RadAjaxLoadingPanel1').show('MainPanel');
            }

            function viewSecurityGroupMembership1() {
                if ($("#SearchForRadioButton1 input[value='Security Group1']:checked").val() == "Security Group1") {
                    SearchPageGridObjectSearchResults('Show');
                    return;
                }
                alert('You can only view the membership members for a Security Group');
            }

            function ConfirmPermissionsListBox1(sender) {
                if ($("#PermissionsListBox1 .rlbItem").length == 1) {
                    $("#PermissionsListBox1 .rlbItem").html("");
                }

                $find('RadAjaxLoadingPanel1').show('MainPanel');
            }
            //-- End Allowed To Use The Extension Tab Page

            //-- Begin Prevent Users From Saving Logins Tab Page

            function showLoadingPanel2(sender) {
                Telerik.Web.UI.RadAjaxLoadingPanel.getCurrent(sender).show();
            }

            function ShowLoadingPreventUsersSavingLoginsPage() {
                if ($("#PermissionsListBox2 .rlbItem").length == 1) {
                    $("#PermissionsListBox2 .rlbItem").html("");
                }

                $find('RadAjaxLoadingPanel2').show('MainPanel');
            }

            function ShowLoadingPanels() {
                alert('here');
            }

            function searchButtonClicked2() {
                $find('RadAjaxLoadingPanel2').show('MainPanel');
            }

            function viewSecurityGroupMembership2() {
                if ($("#SearchForRadioButton2 input[value='Security Group2']:checked").val() == "Security Group2") {
                    SearchPageGridObjectSearchResults('Show');
                    return;
                }
                alert('You can only view the membership members for a Security Group');
            }

            function ConfirmPermissionsListBox2(sender) {
                if ($("#PermissionsListBox2 .rlbItem").length == 1) {
                    $("#PermissionsListBox2 .rlbItem").html("");
                }

                $find('RadAjaxLoadingPanel2').show('MainPanel');
            }
            //-- End Prevent Users From Saving Logins Tab Page

            function setMaxLength() {
                $('#URL').prop('maxLength', '1000');
            }

        </script>

    </telerik:RadCodeBlock>
 
</head>
<body>
    <form id="form1" runat="server">
        <telerik:RadScriptManager ID="RadScriptManager1" runat="server" AsyncPostBackTimeout="3600" />
        <telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" AsyncPostBackTimeout="3600">
            <AjaxSettings>
                <telerik:AjaxSetting AjaxControlID="GrantButton1">
                     <telerik:AjaxUpdatedControl ControlID="MainPanel" UpdatePanelRenderMode="Inline" />
                </telerik:AjaxSetting>
                <telerik:AjaxSetting AjaxControlID="RevokeButton1">
                     <telerik:AjaxUpdatedControl ControlID="MainPanel" UpdatePanelRenderMode="Inline" />
                </telerik:AjaxSetting>
                <telerik:AjaxSetting AjaxControlID="SearchButton1">
                     <telerik:AjaxUpdatedControl ControlID="MainPanel" UpdatePanelRenderMode="Inline" />
                </telerik:AjaxSetting>
                <telerik:AjaxSetting AjaxControlID="GrantButton2">
                     <telerik:AjaxUpdatedControl ControlID="MainPanel" UpdatePanelRenderMode="Inline" />
                </telerik:AjaxSetting>
                <telerik:AjaxSetting AjaxControlID="RevokeButton2">
                     <telerik:AjaxUpdatedControl ControlID="MainPanel" UpdatePanelRenderMode="Inline" />
                </telerik:AjaxSetting>
                <telerik:AjaxSetting AjaxControlID="SearchButton2">
                     <telerik:AjaxUpdatedControl ControlID="MainPanel" UpdatePanelRenderMode="Inline" />
                </telerik:AjaxSetting>
            </AjaxSettings>
        </telerik:RadAjaxManager>
        <div id="outerPageContainer" class="outerPageContainer">
            <telerik:RadAjaxPanel ID="MainPanel" runat="server" Width="100%" Height="100%" CssClass="mainPanel">
                <div id="innerPageContainer" class="innerPageContainer" style="overflow: visible;">
                    <div id="paddingContainer" class="paddingContainer">
                        <div class="title">
                            <asp:Image ID="Image2" runat="server" ImageUrl="~/images/black-internet-16.png" ImageAlign="Baseline" />&nbsp;Browser Extension Settings</div>
                        <div class="line" style="width: 250px;"></div>

                        <telerik:RadAjaxPanel ID="RadAjaxPanel1" runat="server">
                            Use each of the appropriate Tabs below to indicate various Settings, which URLs are ignored by the Browser Extension, which users are allowed to use the Extension, or which users are not allowed to save new logins.<br /><br />

                            <telerik:RadTabStrip ID="RadTabStrip1" runat="server" Orientation="HorizontalTop" Width="797" SelectedIndex="0" 
                                MultiPageID="RadMultiPage1" Skin="Metro" CausesValidation="false">
                                <Tabs>
                                    <telerik:RadTab Text="Browser Extension Settings" />
                                    <telerik:RadTab Text="Ignored URLs" />
                                    <telerik:RadTab Text="Allowed To Use The Extension" />
                                    <telerik:RadTab Text="Prevent Users From Saving Logins" />
                                </Tabs>
                            </telerik:RadTabStrip>
                            <!-- no spaces between the tabstrip and multipage, in order to remove unnecessary whitespace -->
                            <telerik:RadMultiPage ID="RadMultiPage1" runat="server" SelectedIndex="0" Width="795" CssClass="multiPage">

                                 <!-- Beginning of Extension LogOut Tab -->
                                <telerik:RadPageView ID="RadPageView1" runat="server">
                                    <div style="padding: 15px;">
                                        Please specify general settings below for the bahaviour of the Browser Extension.<br /><br />
                                        <strong>Automatically log the user out of their Browser Extension when they close the browser:</strong><br />
                                        <asp:RadioButtonList ID="BEAutoLogoutAfterClose" runat="server" RepeatDirection="Horizontal" AutoPostBack="true">
                                            <asp:ListItem Value="True" Text="Yes"></asp:ListItem>
                                            <asp:ListItem Value="False" Text="No"></asp:ListItem>
                                        </asp:RadioButtonList>

                                        <br /><br />

                                        <strong>Attempt to form fill web sites if fields on the 'Browser Form Fields' tab for password records are blank:</strong><br />
                                        <asp:RadioButtonList ID="AttemptBrowserFormFill" runat="server" RepeatDirection="Horizontal" AutoPostBack="true">
                                            <asp:ListItem Value="True" Text="Yes"></asp:ListItem>
                                            <asp:ListItem Value="False" Text="No"></asp:ListItem>
                                        </asp:RadioButtonList>

                                        <br /><br />

                                        <strong>Automatically log the user out of their Browser Extension when the browser has been idle for (x) minutes:</strong><br />
                                        <asp:TextBox ID="BEAutoLogoutIdle" runat="server" Width="330" MaxLength="1000" AutoPostBack="false"></asp:TextBox> (Setting to 0 disables this feature)                                        
                                        <br /><br />

                                        <strong>If you need your browser extensions to communicate to a different URL compared to your main Passwordstate URL, please specify it here:</strong> (in the format of https://mypasswordstate.com). This must also be the same database you're communicating with, otherwise encryption/decryption will not work with different encryption keys.
                                        <br />
                                        <asp:TextBox ID="BrowserExtURL" runat="server" Width="430" MaxLength="200" AutoPostBack="false" style="margin-top: 10px;"></asp:TextBox> 
                                        <br /><br /><br />

                                        <asp:LinkButton ID="SaveButton" runat="server" CssClass="stLink2" CausesValidation="true">Save</asp:LinkButton>
                                        <br />
                                    </div>
                                </telerik:RadPageView>
                                <!-- End of Extension LogOut Tab -->

                                <!-- Beginning of Ignored URLs Tab -->
                                <telerik:RadPageView ID="IgnoredURLsPage" runat="server">
                                    <div style="padding: 15px;">
                                        Add the URLs below which will be ignored when users try and save web site login credentials.<br /><br />
                                        <asp:TextBox ID="URL" runat="server" Width="330" MaxLength="1000" AutoPostBack="false"></asp:TextBox> 
                                        <asp:LinkButton ID="AddButton" runat="server" CssClass="stLink2" CausesValidation="false">Add</asp:LinkButton>
                                        <br />
                                        Enter the base URL here e.g. mypasswordstate.domain.com
                                        <br /><br />

                                        <telerik:RadGrid ID="RadGrid1" runat="server" AllowPaging="true" 
                                            AllowSorting="true" Skin="Metro" AutoGenerateColumns="false"
                                            AllowColumnResize="True"
                                            ShowHeader="True" AllowFilteringByColumn="True" PageSize="10"
                                            ShowStatusBar="True" EnableLinqExpressions="false" >
                                            <MasterTableView DataKeyNames="SettingID,URL" ClientDataKeyNames="SettingID,URL" PagerStyle-Mode="NextPrev" >
                                                <Columns>
                                                    <telerik:GridTemplateColumn UniqueName="SettingID" DataField="SettingID" SortExpression="SettingID" HeaderText="SettingID" DataType="System.Int16" Visible="false">
                                                        <ItemTemplate><%# Eval("SettingID")%></ItemTemplate>
                                                        <ItemStyle />
                                                    </telerik:GridTemplateColumn>
                                                    <telerik:GridTemplateColumn UniqueName="ActionsColumn" HeaderText="Actions" AllowFiltering="false" HeaderStyle-HorizontalAlign="Center" ItemStyle-HorizontalAlign="Left" HeaderStyle-Width="60" ItemStyle-Width="60">
                                                        <ItemTemplate>
                                                <telerik:RadMenu ID="RadMenu1" runat="server" Skin="Metro" style="padding-left: 15px; z-index: 10;"
                                                                     Value="RootMenu" OnItemClick="RadMenu1_ItemClick" OnClientItemClicking="onGridMenuClicked1" BorderColor="Transparent" 
                                                                     BackColor="Transparent" ForeColor="Transparent" ClickToOpen="true" ExpandAnimation-Duration="1" CollapseAnimation-Duration="1" >
                                                    <Items>
                                                        <telerik:RadMenuItem GroupSettings-OffsetY="2" GroupSettings-OffsetX="1" PostBack="false" style="height:18px; margin-top: -2px; cursor: pointer;" ImageUrl="~/images/action3.png" HoveredImageUrl="~/images/action3_hover.png" ExpandedImageUrl="~/images/action3_expanded.png">
                                                            <Items>
                                                                <telerik:RadMenuItem FocusedCssClass="BaseColor" Text="Delete" ImageUrl="~/images/black-delete-16.png" style="cursor: pointer;" />
                                                            </Items>
                                                        </telerik:RadMenuItem>
                                                    </Items>
                                                </telerik:RadMenu>
                                                            </ItemTemplate>
                                                    </telerik:GridTemplateColumn>
                                                    <telerik:GridTemplateColumn UniqueName="URL" DataField="URL" SortExpression="URL" HeaderText="URL" HeaderStyle-HorizontalAlign="Left" ItemStyle-HorizontalAlign="Left" FilterControlWidth="565">
                                                        <ItemTemplate>
                                                    <%# IIf(HttpUtility.HtmlEncode(DataBinder.Eval(Container.DataItem, "URL").ToString()) = "", "&nbsp;", HttpUtility.HtmlEncode(Eval("URL").ToString())) %>
                                                    </ItemTemplate>
                                                    </telerik:GridTemplateColumn>
                                                </Columns>
                                            </MasterTableView>
                                            <GroupingSettings CaseSensitive="false" ></GroupingSettings>
                                            <ClientSettings AllowColumnsReorder="true" ReorderColumnsOnClient="false" ColumnsReorderMethod="Reorder" EnableRowHoverStyle="true">
                                                <Selecting AllowRowSelect="false" />
                                                <Resizing AllowResizeToFit="true" AllowColumnResize="true" AllowRowResize="false" 
                                                    ResizeGridOnColumnResize="false" ClipCellContentOnResize="false" 
                                                    EnableRealTimeResize="false" />
                                            </ClientSettings>
                                            <FilterMenu EnableTheming="true" Skin="Metro">
                                                <CollapseAnimation Type="OutQuint" Duration="200"></CollapseAnimation>
                                            </FilterMenu>
                                        </telerik:RadGrid>

                                        <br />
                                        <br />
                                    </div>
                                </telerik:RadPageView>
                                <!-- End of Ignored URLs Tab -->

                                <!-- Beginning of Allowed To Use The Extension Tab -->
                                <telerik:RadPageView ID="AllowedToUseTheExtensionPage" runat="server">
                                    <div style="padding: 15px;">
                                        Specify which users are allowed to use the Browser Extension. If users don't have permissions, the Browser Extension tab on their Preferences screen will be hidden, and the extension will not be able to auto-configure itself for use.<br /><br />

                                        <table cellpadding="0" cellspacing="0" style="position: relative;">
                                            <tr>
                                                <td>
                                                    <table cellpadding="0" cellspacing="0">
                                                        <tr>
                                                            <td valign="middle">
                                                                <asp:Label ID="Label9" runat="server" Text="Search :"></asp:Label>&nbsp;</td>
                                                            <td>
                                                                <asp:TextBox ID="SearchTextBox1" runat="server" Width="218" MaxLength="50" Text="*" onkeydown="if (event.keyCode == 13) { document.getElementById('SearchButton1').click(); return false; }" ></asp:TextBox></td>
                                                            <td>&nbsp;<asp:ImageButton ID="SearchButton1" runat="server" ImageUrl="/images/search.gif" CausesValidation="false" OnClientClick="showLoadingPanel1(this);" Style="margin-top: 4px;" /></td>
                                                            <td style="width: 10px;">&nbsp;</td>
                                                            <td>
                                                                <asp:RadioButtonList ID="SearchForRadioButton1" runat="server" RepeatDirection="Horizontal" AutoPostBack="true">
                                                                    <asp:ListItem Value="User1" Text="User" Selected="true"></asp:ListItem>
                                                                    <asp:ListItem Value="Security Group1" Text="Security Group"></asp:ListItem>
                                                                </asp:RadioButtonList>
                                                            </td>
                                                        </tr>
                                                    </table>
                                                </td>
                                            </tr>
                                            <tr>
                                                <td>
                                                    <br />
                                                    <table>
                                                        <tr>
                                                            <td style="width: 280px; vertical-align: top;"><b>Search Results</b><asp:ImageButton ID="ViewDetailsButton1" runat="server" ImageUrl="~/images/grey-view-members-16.png" ImageAlign="TextTop" AlternateText="Click to view membership of the selected Security Group" Width="16" Height="16" CausesValidation="false" OnClientClick="viewSecurityGroupMembership1();" Enabled="false" Style="float: right;" />
                                                                <telerik:RadAjaxPanel ID="RadAjaxPanel2" Width="280" runat="server" Style="padding-top: 3px;" >
                                                                    <telerik:RadListBox ID="SearchResultsListBox1" runat="server" Height="340" Width="280" Skin="Metro" SelectionMode="Multiple" Sort="Ascending" />
                                                                </telerik:RadAjaxPanel>
                                                            </td>
                                                            <td style="vertical-align: top;">
                                                                <table style="border-width: 0px; vertical-align: top;" border="0px" cellpadding="0px" cellspacing="0px">
                                                                    <tr>
                                                                        <td style="height: 18px; width: 30px; vertical-align: top;"></td>
                                                                        <td></td>
                                                                        <td style="height: 18px; width: 145px; vertical-align: top;"><b>Applied Permissions</b></td>
                                                                    </tr>
                                                                    <tr>
                                                                        <td>
                                                                            <div style="text-align: center;">
                                                                                <telerik:RadButton ID="GrantButton1" runat="server" Width="24" Height="24" Skin="Metro" Text=">>" CausesValidation="false" style="margin-bottom: 5px;"></telerik:RadButton><br />
                                                                                <telerik:RadButton ID="RevokeButton1" runat="server" Width="24" Height="24" Skin="Metro" Text="<<" CausesValidation="false" style="margin-bottom: 5px;"></telerik:RadButton>
                                                                            </div>
                                                                        </td>
                                                                        <td>&nbsp;</td>
                                                                        <td style="width: 280px; vertical-align: top;">
                                                                            <telerik:RadAjaxPanel ID="RadAjaxPanel3" runat="server" Width="275">
                                                                                <telerik:RadListBox ID="PermissionsListBox1" runat="server" Height="340" Width="280" Skin="Metro" SelectionMode="Multiple" AutoPostBack="true" Sort="Ascending" CausesValidation="false" />
                                                                            </telerik:RadAjaxPanel>
                                                                        </td>
                                                                    </tr>
                                                                </table>
                                                            </td>
                                                        </tr>
                                                    </table>
                                                </td>
                                            </tr>
                                        </table>
                                    </div>
                                </telerik:RadPageView>
                                <!-- End of Allowed To Use The Extension Tab -->

                                <!-- Beginning of Prevent Users Saving Logins Tab -->
                                <telerik:RadPageView ID="PreventUsersSavingLoginsPage" runat="server">
                                    <div style="padding: 15px;">
                                        You can prevent users from saving any new web site login credentials by adding their accounts below.<br /><br />

                                        <table cellpadding="0" cellspacing="0">
                                            <tr>
                                                <td valign="middle">
                                                    <asp:Label ID="Label1" runat="server" Text="Search :"></asp:Label>&nbsp;</td>
                                                <td>
                                                    <asp:TextBox ID="SearchTextBox2" runat="server" Width="218" MaxLength="50" Text="*" onkeydown="if (event.keyCode == 13) { document.getElementById('SearchButton2').click(); return false; }" ></asp:TextBox></td>
                                                <td>&nbsp;<asp:ImageButton ID="SearchButton2" runat="server" ImageUrl="/images/search.gif" CausesValidation="false" OnClientClick="showLoadingPanel2(this);" Style="margin-top: 4px;" /></td>
                                                <td style="width: 10px;">&nbsp;</td>
                                                <td>
                                                    <asp:RadioButtonList ID="SearchForRadioButton2" runat="server" RepeatDirection="Horizontal" AutoPostBack="true">
                                                        <asp:ListItem Value="User2" Text="User" Selected="true"></asp:ListItem>
                                                        <asp:ListItem Value="Security Group2" Text="Security Group"></asp:ListItem>
                                                    </asp:RadioButtonList>
                                                </td>
                                            </tr>
                                        </table>
                                        
                                        <br />

                                        <table>
                                        <tr>
                                            <td style="width: 280px; vertical-align: top;"><b>Search Results</b><asp:ImageButton ID="ViewDetailsButton2" runat="server" ImageUrl="~/images/grey-view-members-16.png" ImageAlign="TextTop" AlternateText="Click to view membership of the selected Security Group" Width="16" Height="16" CausesValidation="false" OnClientClick="viewSecurityGroupMembership2();" Enabled="false" style="float: right;" />
                                            <telerik:RadAjaxPanel ID="RadAjaxPanel4" Width="280" runat="server" style="padding-top: 3px;" > 
                                                 <telerik:RadListBox ID="SearchResultsListBox2" runat="server" Height="340" Width="280" Skin="Metro" SelectionMode="Multiple" Sort="Ascending" />   
                                            </telerik:RadAjaxPanel> 
                                            </td>
                                            <td style="vertical-align: top;">
                                            <table style="border-width: 0px; vertical-align: top;" border="0px" cellpadding="0px" cellspacing="0px">
                                                <tr>
                                                    <td style="height: 18px; width: 30px; vertical-align: top;"></td>
                                                    <td></td>
                                                    <td style="height: 18px; width: 145px; vertical-align: top;"><b>Applied Permissions</b></td>
	                                            </tr>
	                                            <tr>
                                                <td>
                                                    <div style="text-align: center;" >
                                                        <telerik:RadButton ID="GrantButton2" runat="server" Width="24" Height="24" Skin="Metro" Text=">>" CausesValidation="false" style="margin-bottom: 5px;"></telerik:RadButton><br />
                                                        <telerik:RadButton ID="RevokeButton2" runat="server" Width="24" Height="24" Skin="Metro" Text="<<" CausesValidation="false" style="margin-bottom: 5px;"></telerik:RadButton>
                                                     </div>
                                                </td>
                                                <td>&nbsp;</td>
                                                <td style="width: 280px; vertical-align: top;">
                                                    <telerik:RadAjaxPanel ID="RadAjaxPanel5" runat="server" Width="275"> 
                                                        <telerik:RadListBox ID="PermissionsListBox2" runat="server" Height="340" Width="280" Skin="Metro" SelectionMode="Multiple" AutoPostBack="true" Sort="Ascending"  CausesValidation="false" />
                                                    </telerik:RadAjaxPanel> 
                                                </td>
	                                            </tr>
                                            </table>
                                            </td>
                                        </tr>
                                    </table>
                                    </div>
                                </telerik:RadPageView>
                                <!-- End of Prevent Users Saving Logins Tab -->

                            </telerik:RadMultiPage>


                        </telerik:RadAjaxPanel>
                    </div>
                </div>
            </telerik:RadAjaxPanel>
        </div>

        <telerik:RadAjaxLoadingPanel ID="RadAjaxLoadingPanel1" runat="server" Width="220px" Height="300px">
            <asp:Image ID="loadingImage1" runat="server" ImageUrl="~/images/loading.gif" CssClass="loadingImage" />
        </telerik:RadAjaxLoadingPanel>
        <telerik:RadAjaxLoadingPanel ID="RadAjaxLoadingPanel2" runat="server" Width="220px" Height="300px">
            <asp:Image ID="loadingImage2" runat="server" ImageUrl="~/images/loading.gif" CssClass="loadingImage" />
        </telerik:RadAjaxLoadingPanel> 

        <asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server"
            ControlToValidate="BEAutoLogoutIdle" Display="None" 
            ValidationExpression="^[+]?[0-9]\d*\.?[0]*$" 
            ErrorMessage="Please enter a zero or a positive integer value for the Idle Logout Settings field"></asp:RegularExpressionValidator>
        <asp:ValidationSummary ID="ValidationSummary1" runat="server" Height="67" ShowMessageBox="true" ShowSummary="false" />

        
    </form>
</body>
</html>
