-- The repository database (013 PowerPanels.Repositories): its tables, the procedures of 013 Procedures.vb that the
-- program calls, and the administrator whose logon is the stand-in's SQL login admin (README.md).
-- Procedure bodies run in SQLite statement by statement; a SELECT of "@..." columns sets output parameters, and
-- @success = 0 ends the procedure. Result columns are read by position.
CREATE TABLE UserGroups(GroupGUID uniqueidentifier PRIMARY KEY, GroupName varchar(100) UNIQUE COLLATE NOCASE, Description varchar(500),
  AdministratorStatus bit, CanBeDeleted bit, CanBeChanged bit, CreationDate datetime DEFAULT CURRENT_TIMESTAMP);
CREATE TABLE Users(UserGUID uniqueidentifier PRIMARY KEY, GroupGUID uniqueidentifier REFERENCES UserGroups, LogonName varchar(100) UNIQUE COLLATE NOCASE,
  LogonPassword varchar(100), AdministratorStatus bit, SystemStatus bit, SystemAccount varchar(50), DomainName varchar(50), UserName varchar(50),
  Description varchar(500), Enabled bit DEFAULT 1, CanBeDeleted bit, CanBeChanged bit, TotalLogons int DEFAULT 0,
  CreationDate datetime DEFAULT CURRENT_TIMESTAMP, DomainHash varchar(100), UserHash varchar(100), PasswordHash varchar(100));
CREATE VIEW Administrators AS SELECT u.UserGUID FROM Users u JOIN UserGroups g ON g.GroupGUID = u.GroupGUID
  WHERE u.Enabled = 1 AND (u.AdministratorStatus = 1 OR g.AdministratorStatus = 1);
CREATE TABLE ReportGroups(GroupGUID uniqueidentifier PRIMARY KEY, ParentGUID uniqueidentifier, GroupName varchar(100), Description varchar(500),
  CreationDate datetime DEFAULT CURRENT_TIMESTAMP);
CREATE TABLE Reports(ReportGUID uniqueidentifier PRIMARY KEY, GroupGUID uniqueidentifier REFERENCES ReportGroups, ReportName varchar(100),
  Description varchar(500), Command text, CreationDate datetime DEFAULT CURRENT_TIMESTAMP, OwnerGUID uniqueidentifier);
CREATE TABLE ReportPermissions(ReportGUID uniqueidentifier, UserGUID uniqueidentifier, UserGroupGUID uniqueidentifier);
CREATE TABLE ServerGroups(GroupGUID uniqueidentifier PRIMARY KEY, GroupName varchar(100), Description varchar(500), CanBeDeleted bit,
  CanBeChanged bit, CreationDate datetime DEFAULT CURRENT_TIMESTAMP);
CREATE TABLE SqlServers(ServerGUID uniqueidentifier PRIMARY KEY, ServerName varchar(100), Description varchar(500), GroupGUID uniqueidentifier,
  IntegratedLogon bit, VersionMajor int, VersionMinor int, CreationDate datetime DEFAULT CURRENT_TIMESTAMP);
CREATE TABLE OlapServers(ServerGUID uniqueidentifier PRIMARY KEY, ServerName varchar(100), Description varchar(500), VersionMajor int,
  VersionMinor int, CreationDate datetime DEFAULT CURRENT_TIMESTAMP, GroupGUID uniqueidentifier);

INSERT INTO UserGroups(GroupGUID, GroupName, Description, AdministratorStatus, CanBeDeleted, CanBeChanged)
  VALUES (NEWID(), 'Administrators', 'Repository administrators', 1, 0, 0), (NEWID(), 'Users', 'Repository users', 0, 0, 1);
INSERT INTO Users(UserGUID, GroupGUID, LogonName, AdministratorStatus, SystemStatus, SystemAccount, DomainName, UserName, Description,
  CanBeDeleted, CanBeChanged, DomainHash, UserHash, PasswordHash)
  SELECT NEWID(), GroupGUID, 'admin', 1, 1, 'admin', DOMAINNAME(), 'admin', 'Repository administrator', 0, 0,
    HASHVALUE(UPPER(DOMAINNAME())), HASHVALUE('ADMIN'), HASHVALUE('PowerPanels1') FROM UserGroups WHERE GroupName = 'Administrators';
GO
CREATE PROCEDURE UserLogon AS
SELECT COALESCE(UserGUID, '00000000-0000-0000-0000-000000000000') AS "@userGUID", COUNT(*) > 0 AS "@success" FROM Users
  WHERE DomainHash = @domainHashValue AND UserHash = @userHashValue AND PasswordHash = @passwordHashValue AND Enabled = 1;
UPDATE Users SET TotalLogons = TotalLogons + 1 WHERE UserGUID = @userGUID;
GO
CREATE PROCEDURE IsAdmin AS
SELECT EXISTS (SELECT 1 FROM Administrators WHERE UserGUID = @callerGUID) AS "@success";
GO
CREATE PROCEDURE IsSystemAdmin AS
SELECT EXISTS (SELECT 1 FROM Users WHERE UserGUID = @callerGUID AND SystemStatus = 1) AS "@success";
GO
CREATE PROCEDURE SelectRootReportGroups AS
SELECT * FROM ReportGroups WHERE ParentGUID IS NULL ORDER BY GroupName;
GO
CREATE PROCEDURE SelectChildReportGroups AS
SELECT * FROM ReportGroups WHERE ParentGUID = @parentGUID ORDER BY GroupName;
GO
CREATE PROCEDURE SelectReportGroupByGUID AS
SELECT * FROM ReportGroups WHERE GroupGUID = @objectGUID;
GO
CREATE PROCEDURE AddRootReportGroup AS
INSERT INTO ReportGroups(GroupGUID, GroupName, Description) VALUES (@groupGUID, @groupName, @description);
GO
CREATE PROCEDURE AddChildReportGroup AS
INSERT INTO ReportGroups(GroupGUID, ParentGUID, GroupName, Description) VALUES (@groupGUID, @parentGUID, @groupName, @description);
GO
CREATE PROCEDURE RenameReportGroup AS
UPDATE ReportGroups SET GroupName = @groupName WHERE GroupGUID = @groupGUID;
GO
CREATE PROCEDURE DeleteReportGroup AS
WITH RECURSIVE Tree(GroupGUID) AS (SELECT @groupGUID UNION ALL SELECT g.GroupGUID FROM ReportGroups g JOIN Tree t ON g.ParentGUID = t.GroupGUID)
  DELETE FROM Reports WHERE GroupGUID IN Tree;
WITH RECURSIVE Tree(GroupGUID) AS (SELECT @groupGUID UNION ALL SELECT g.GroupGUID FROM ReportGroups g JOIN Tree t ON g.ParentGUID = t.GroupGUID)
  DELETE FROM ReportGroups WHERE GroupGUID IN Tree;
GO
CREATE PROCEDURE SelectReportsByGroupGUID AS
SELECT r.* FROM Reports r WHERE r.GroupGUID = @groupGUID AND (r.OwnerGUID = @callerGUID
  OR EXISTS (SELECT 1 FROM Administrators WHERE UserGUID = @callerGUID)
  OR EXISTS (SELECT 1 FROM ReportPermissions p JOIN Users u ON u.UserGUID = @callerGUID
    WHERE p.ReportGUID = r.ReportGUID AND (p.UserGUID = u.UserGUID OR p.UserGroupGUID = u.GroupGUID))) ORDER BY r.ReportName;
GO
CREATE PROCEDURE SelectReportByReportGUID AS
SELECT * FROM Reports WHERE ReportGUID = @reportGUID;
GO
CREATE PROCEDURE AddReport AS
INSERT INTO Reports(ReportGUID, GroupGUID, ReportName, Description, Command, OwnerGUID)
  VALUES (@reportGUID, @groupGUID, @reportName, @description, @command, @callerGUID);
GO
CREATE PROCEDURE RenameReport AS
UPDATE Reports SET ReportName = @reportName WHERE ReportGUID = @reportGUID;
GO
CREATE PROCEDURE DeleteReport AS
DELETE FROM ReportPermissions WHERE ReportGUID = @reportGUID;
DELETE FROM Reports WHERE ReportGUID = @reportGUID;
GO
CREATE PROCEDURE AddReportPermissionToUser AS
INSERT INTO ReportPermissions(ReportGUID, UserGUID) VALUES (@reportGUID, @userGUID);
GO
CREATE PROCEDURE AddReportPermissionToUserGroup AS
INSERT INTO ReportPermissions(ReportGUID, UserGroupGUID) VALUES (@reportGUID, @groupGUID);
GO
CREATE PROCEDURE SelectAllUserGroups AS
SELECT * FROM UserGroups ORDER BY GroupName;
GO
CREATE PROCEDURE SelectUserGroupByUserGroupGUID AS
SELECT * FROM UserGroups WHERE GroupGUID = @groupGUID;
GO
CREATE PROCEDURE AddUserGroup AS
SELECT 0 AS "@success" WHERE NOT EXISTS (SELECT 1 FROM Administrators WHERE UserGUID = @callerGUID);
INSERT INTO UserGroups(GroupGUID, GroupName, Description, AdministratorStatus, CanBeDeleted, CanBeChanged)
  VALUES (@groupGUID, @groupName, @description, @administratorStatus, @canBeDeleted, @canBeChanged);
GO
CREATE PROCEDURE RenameUserGroup AS
SELECT 0 AS "@success" WHERE NOT EXISTS (SELECT 1 FROM Administrators WHERE UserGUID = @callerGUID)
  OR EXISTS (SELECT 1 FROM UserGroups WHERE GroupGUID = @groupGUID AND CanBeChanged = 0);
UPDATE UserGroups SET GroupName = @groupName WHERE GroupGUID = @groupGUID;
GO
CREATE PROCEDURE DeleteUserGroup AS
SELECT 0 AS "@success" WHERE NOT EXISTS (SELECT 1 FROM Administrators WHERE UserGUID = @callerGUID)
  OR EXISTS (SELECT 1 FROM UserGroups WHERE GroupGUID = @groupGUID AND CanBeDeleted = 0)
  OR EXISTS (SELECT 1 FROM Users WHERE GroupGUID = @groupGUID);
DELETE FROM ReportPermissions WHERE UserGroupGUID = @groupGUID;
DELETE FROM UserGroups WHERE GroupGUID = @groupGUID;
GO
CREATE PROCEDURE SelectUsersByUserGroupGUID AS
SELECT UserGUID, LogonName, AdministratorStatus, SystemStatus, UserName, Description, Enabled, CanBeDeleted, CanBeChanged, CreationDate
  FROM Users WHERE GroupGUID = @groupGUID ORDER BY LogonName;
GO
CREATE PROCEDURE SelectUserByUserGUID AS
SELECT u.GroupGUID, g.GroupName, u.AdministratorStatus, u.SystemStatus, u.UserGUID, u.LogonName, u.SystemAccount, u.DomainName, u.UserName,
  u.Description, u.Enabled, u.CanBeDeleted, u.CanBeChanged, u.TotalLogons, u.CreationDate
  FROM Users u JOIN UserGroups g ON g.GroupGUID = u.GroupGUID WHERE u.UserGUID = @userGUID;
GO
CREATE PROCEDURE AddUser AS
SELECT 0 AS "@success" WHERE NOT EXISTS (SELECT 1 FROM Administrators WHERE UserGUID = @callerGUID);
INSERT INTO Users(UserGUID, GroupGUID, LogonName, LogonPassword, AdministratorStatus, SystemStatus, SystemAccount, DomainName, UserName,
  Description, CanBeDeleted, CanBeChanged, DomainHash, UserHash, PasswordHash)
  SELECT @userGUID, GroupGUID, @logonName, NULL, @adminStatus, 0, @systemAccount, @domainName, @userName, @description, @canBeDeleted,
    @canBeChanged, @domainHashValue, @userHashValue, @passwordHashValue FROM UserGroups WHERE GroupName = @usergroupName;
SELECT 0 AS "@success", '00000000-0000-0000-0000-000000000000' AS "@userGUID" WHERE changes() = 0;
GO
CREATE PROCEDURE RenameUser AS
SELECT 0 AS "@success" WHERE NOT EXISTS (SELECT 1 FROM Administrators WHERE UserGUID = @callerGUID)
  OR EXISTS (SELECT 1 FROM Users WHERE UserGUID = @userGUID AND CanBeChanged = 0);
UPDATE Users SET LogonName = @logonName WHERE UserGUID = @userGUID;
GO
CREATE PROCEDURE DeleteUser AS
SELECT 0 AS "@success" WHERE NOT EXISTS (SELECT 1 FROM Administrators WHERE UserGUID = @callerGUID)
  OR EXISTS (SELECT 1 FROM Users WHERE UserGUID = @userGUID AND CanBeDeleted = 0);
DELETE FROM ReportPermissions WHERE UserGUID = @userGUID;
DELETE FROM Users WHERE UserGUID = @userGUID;
GO
CREATE PROCEDURE SelectAllServerGroups AS
SELECT * FROM ServerGroups ORDER BY GroupName;
GO
CREATE PROCEDURE SelectServerGroupByGroupGUID AS
SELECT * FROM ServerGroups WHERE GroupGUID = @groupGUID;
GO
CREATE PROCEDURE AddServerGroup AS
SELECT 0 AS "@success" WHERE NOT EXISTS (SELECT 1 FROM Administrators WHERE UserGUID = @callerGUID);
INSERT INTO ServerGroups(GroupGUID, GroupName, Description, CanBeDeleted, CanBeChanged) VALUES (@groupGUID, @groupName, @description, 1, 1);
GO
CREATE PROCEDURE SelectSqlServersFromServerGroup AS
SELECT * FROM SqlServers WHERE GroupGUID = @groupGUID ORDER BY ServerName;
GO
CREATE PROCEDURE SelectOlapServersFromServerGroup AS
SELECT * FROM OlapServers WHERE GroupGUID = @groupGUID ORDER BY ServerName;
