CREATE TABLE PasswordLists (PasswordListID INTEGER PRIMARY KEY, TreePath TEXT);
CREATE TABLE Passwords (PasswordID INTEGER PRIMARY KEY, PasswordListID INTEGER REFERENCES PasswordLists, Title TEXT, UserName TEXT);
CREATE TABLE RemoteSessionCredentials (CredentialID INTEGER PRIMARY KEY, Description TEXT, HostName TEXT, SiteLocation TEXT,
    RemoteConnectionType TEXT, ImageFileName TEXT, PasswordID INTEGER REFERENCES Passwords);
CREATE TABLE RemoteSessionCredentialPermissions (PermissionID INTEGER PRIMARY KEY, CredentialID INTEGER REFERENCES RemoteSessionCredentials, UserID TEXT);
CREATE TABLE SecurityAdminRoles (UserID TEXT, Role TEXT, PRIMARY KEY (UserID, Role));
CREATE TABLE GridSettings (UserID TEXT, GridName TEXT, ScreenResolution TEXT, Setting TEXT, PRIMARY KEY (UserID, GridName, ScreenResolution));
