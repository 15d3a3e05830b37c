/*
The server repository (database DLRepository): its tables and the stored procedures that
DLRepositoryCollectionSettings names. DLRepositoryCollection.DeployRepositoryDatabase runs this
script batch by batch (split on GO lines). Only what is missing is created, and the procedures are
replaced, so the script also brings an existing repository up to date.
RepositoryCacheData counts the changes: Repository_Object 1 = servers, 2 = groups.
*/
IF OBJECT_ID('repositoryVersion') IS NULL
    CREATE TABLE repositoryVersion (VersionNumber INT NOT NULL, DeployedOn DATETIME NOT NULL DEFAULT (GETDATE()))
GO
INSERT INTO repositoryVersion (VersionNumber) SELECT 1 WHERE NOT EXISTS (SELECT 1 FROM repositoryVersion WHERE VersionNumber = 1)
GO
IF OBJECT_ID('Servers') IS NULL
    CREATE TABLE Servers (
        ServerID INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
        ServerGuid UNIQUEIDENTIFIER NOT NULL,
        ServerName NVARCHAR(255) NOT NULL,
        ServerAddress NVARCHAR(255) NOT NULL,
        Port INT NOT NULL DEFAULT 0,
        ServerType INT NOT NULL DEFAULT 1,
        AuthenticationType INT NOT NULL DEFAULT 1,
        Username NVARCHAR(255) NOT NULL DEFAULT '',
        Password NVARCHAR(255) NOT NULL DEFAULT '',
        DefaultDatabase NVARCHAR(255) NOT NULL DEFAULT 'master',
        Encrypt BIT NOT NULL DEFAULT 0,
        ConnectionTimeout INT NOT NULL DEFAULT 10)
GO
IF OBJECT_ID('TestBits_Groups') IS NULL
    CREATE TABLE TestBits_Groups (
        TBGroupID INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
        GroupGuid UNIQUEIDENTIFIER NOT NULL,
        GroupName NVARCHAR(255) NOT NULL)
GO
IF OBJECT_ID('TestBits_Groups_ServersInGroup') IS NULL
    CREATE TABLE TestBits_Groups_ServersInGroup (ServerID INT NOT NULL, TBGroupID INT NOT NULL, PRIMARY KEY (ServerID, TBGroupID))
GO
IF OBJECT_ID('TestBits_Variables') IS NULL
    CREATE TABLE TestBits_Variables (VarID INT IDENTITY(1,1) NOT NULL PRIMARY KEY, VarName NVARCHAR(255) NOT NULL, VarDefaultValue NVARCHAR(4000) NULL)
GO
IF OBJECT_ID('TestBits_Server_Variables') IS NULL
    CREATE TABLE TestBits_Server_Variables (ServerID INT NOT NULL, VarID INT NOT NULL, VarValue NVARCHAR(4000) NULL, PRIMARY KEY (ServerID, VarID))
GO
IF OBJECT_ID('RepositoryCacheData') IS NULL
    CREATE TABLE RepositoryCacheData (Repository_Object INT NOT NULL PRIMARY KEY, Numerator INT NOT NULL DEFAULT 0)
GO
INSERT INTO RepositoryCacheData (Repository_Object, Numerator) SELECT 1, 0 WHERE NOT EXISTS (SELECT 1 FROM RepositoryCacheData WHERE Repository_Object = 1)
INSERT INTO RepositoryCacheData (Repository_Object, Numerator) SELECT 2, 0 WHERE NOT EXISTS (SELECT 1 FROM RepositoryCacheData WHERE Repository_Object = 2)
GO
IF OBJECT_ID('serverLoadAll') IS NOT NULL DROP PROCEDURE serverLoadAll
GO
CREATE PROCEDURE serverLoadAll AS
    SELECT ServerID, ServerName AS ServerLogicalName, ServerAddress, Port, ServerType, AuthenticationType, Username, Password, DefaultDatabase, Encrypt, ConnectionTimeout, ServerGuid
    FROM Servers ORDER BY ServerName
GO
IF OBJECT_ID('groupsLoadAll') IS NOT NULL DROP PROCEDURE groupsLoadAll
GO
CREATE PROCEDURE groupsLoadAll AS
    SELECT TBGroupID, GroupName, GroupGuid FROM TestBits_Groups ORDER BY GroupName
GO
IF OBJECT_ID('serverLoadAllForGroup') IS NOT NULL DROP PROCEDURE serverLoadAllForGroup
GO
CREATE PROCEDURE serverLoadAllForGroup @GroupName NVARCHAR(255) = NULL AS
    SELECT S.ServerID, S.ServerName AS ServerLogicalName, S.ServerAddress, S.Port, S.ServerType, S.AuthenticationType, S.Username, S.Password, S.DefaultDatabase, S.Encrypt, S.ConnectionTimeout, S.ServerGuid
    FROM Servers S
    INNER JOIN TestBits_Groups_ServersInGroup SG ON SG.ServerID = S.ServerID
    INNER JOIN TestBits_Groups G ON G.TBGroupID = SG.TBGroupID
    WHERE G.GroupName = @GroupName ORDER BY S.ServerName
GO
IF OBJECT_ID('serverLoad') IS NOT NULL DROP PROCEDURE serverLoad
GO
CREATE PROCEDURE serverLoad @ServerGuid UNIQUEIDENTIFIER = NULL, @ServerAddress NVARCHAR(255) = NULL, @ServerName NVARCHAR(255) = NULL AS
    SELECT ServerID, ServerName AS ServerLogicalName, ServerAddress, Port, ServerType, AuthenticationType, Username, Password, DefaultDatabase, Encrypt, ConnectionTimeout, ServerGuid
    FROM Servers WHERE ServerGuid = @ServerGuid OR ServerAddress = @ServerAddress OR ServerName = @ServerName
GO
IF OBJECT_ID('serverSave') IS NOT NULL DROP PROCEDURE serverSave
GO
CREATE PROCEDURE serverSave @ServerGuid UNIQUEIDENTIFIER, @ServerName NVARCHAR(255), @ServerAddress NVARCHAR(255), @Port INT, @ServerType INT,
    @AuthenticationType INT, @Username NVARCHAR(255), @Password NVARCHAR(255), @DefaultDatabase NVARCHAR(255), @Encrypt BIT, @ConnectionTimeout INT AS
    UPDATE Servers SET ServerName = @ServerName, ServerAddress = @ServerAddress, Port = @Port, ServerType = @ServerType, AuthenticationType = @AuthenticationType,
        Username = @Username, Password = @Password, DefaultDatabase = @DefaultDatabase, Encrypt = @Encrypt, ConnectionTimeout = @ConnectionTimeout
    WHERE ServerGuid = @ServerGuid
    INSERT INTO Servers (ServerGuid, ServerName, ServerAddress, Port, ServerType, AuthenticationType, Username, Password, DefaultDatabase, Encrypt, ConnectionTimeout)
    SELECT @ServerGuid, @ServerName, @ServerAddress, @Port, @ServerType, @AuthenticationType, @Username, @Password, @DefaultDatabase, @Encrypt, @ConnectionTimeout
    WHERE NOT EXISTS (SELECT 1 FROM Servers WHERE ServerGuid = @ServerGuid)
GO
IF OBJECT_ID('serverDelete') IS NOT NULL DROP PROCEDURE serverDelete
GO
CREATE PROCEDURE serverDelete @ServerName NVARCHAR(255) = NULL AS
    DELETE FROM TestBits_Groups_ServersInGroup WHERE ServerID IN (SELECT ServerID FROM Servers WHERE ServerName = @ServerName)
    DELETE FROM TestBits_Server_Variables WHERE ServerID IN (SELECT ServerID FROM Servers WHERE ServerName = @ServerName)
    DELETE FROM Servers WHERE ServerName = @ServerName
GO
IF OBJECT_ID('groupLoad') IS NOT NULL DROP PROCEDURE groupLoad
GO
CREATE PROCEDURE groupLoad @GroupGuid UNIQUEIDENTIFIER = NULL, @GroupName NVARCHAR(255) = NULL AS
    SELECT TBGroupID, GroupName, GroupGuid FROM TestBits_Groups WHERE GroupGuid = @GroupGuid OR GroupName = @GroupName
GO
IF OBJECT_ID('groupSave') IS NOT NULL DROP PROCEDURE groupSave
GO
CREATE PROCEDURE groupSave @GroupGuid UNIQUEIDENTIFIER = NULL, @GroupName NVARCHAR(255) = NULL AS
    UPDATE TestBits_Groups SET GroupName = @GroupName WHERE GroupGuid = @GroupGuid
    INSERT INTO TestBits_Groups (GroupGuid, GroupName) SELECT @GroupGuid, @GroupName
    WHERE NOT EXISTS (SELECT 1 FROM TestBits_Groups WHERE GroupGuid = @GroupGuid)
GO
IF OBJECT_ID('serverGroupAssign') IS NOT NULL DROP PROCEDURE serverGroupAssign
GO
CREATE PROCEDURE serverGroupAssign @ServerName NVARCHAR(255) = NULL, @GroupName NVARCHAR(255) = NULL AS
    INSERT INTO TestBits_Groups_ServersInGroup (ServerID, TBGroupID)
    SELECT S.ServerID, G.TBGroupID FROM Servers S, TestBits_Groups G
    WHERE S.ServerName = @ServerName AND G.GroupName = @GroupName
        AND NOT EXISTS (SELECT 1 FROM TestBits_Groups_ServersInGroup X WHERE X.ServerID = S.ServerID AND X.TBGroupID = G.TBGroupID)
GO
IF OBJECT_ID('serverGroupUnassign') IS NOT NULL DROP PROCEDURE serverGroupUnassign
GO
CREATE PROCEDURE serverGroupUnassign @ServerName NVARCHAR(255) = NULL, @GroupName NVARCHAR(255) = NULL AS
    DELETE FROM TestBits_Groups_ServersInGroup
    WHERE ServerID IN (SELECT ServerID FROM Servers WHERE ServerName = @ServerName)
        AND TBGroupID IN (SELECT TBGroupID FROM TestBits_Groups WHERE GroupName = @GroupName)
GO
