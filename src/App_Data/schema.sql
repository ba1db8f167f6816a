-- The site's database, created from this script on first use.
CREATE TABLE Users (UserID TEXT PRIMARY KEY, FirstName TEXT, Surname TEXT, SiteID INTEGER DEFAULT 0);
CREATE TABLE SecurityGroups (SecurityGroupID INTEGER PRIMARY KEY, SecurityGroupName TEXT, ADSecurityGroup BIT DEFAULT 0, SiteID INTEGER DEFAULT 0);
CREATE TABLE SecurityAdminRoles (UserID TEXT, RoleName TEXT);
CREATE TABLE SystemSettings (ThemeColour TEXT);
CREATE TABLE BrowserExtensionSettings (SettingName TEXT PRIMARY KEY, SettingValue TEXT);
CREATE TABLE IgnoredURLs (SettingID INTEGER PRIMARY KEY AUTOINCREMENT, URL TEXT, SiteID TEXT, UserID TEXT, SystemWide TEXT);
CREATE TABLE AllowedToUseExtension (UserID TEXT, SecurityGroupID TEXT);
CREATE TABLE PreventUsersSaveLogins (UserID TEXT, SecurityGroupID TEXT);

INSERT INTO SystemSettings VALUES ('#1ba1e2');
INSERT INTO BrowserExtensionSettings VALUES ('BEAutoLogoutAfterClose', 'False'), ('AttemptBrowserFormFill', 'True'), ('BEAutoLogoutIdle', '0'), ('BrowserExtURL', '');

-- The first security administrator: the administrator account of the sign-in stand-in, stubs/accounts.
INSERT INTO Users VALUES ('admin', 'Site', 'Administrator', 0);
INSERT INTO SecurityAdminRoles VALUES ('admin', 'PS Browser Extension Settings');
