-- Stands in for Microsoft SQL Server: sample data for the SQL Server stand-in (run once into an empty --data folder).
-- The host's figures that only a real server has (machine, version, processors, memory, drives) are data here.
CREATE TABLE standin_host (name NVARCHAR(128) PRIMARY KEY, value NVARCHAR(400));
INSERT INTO standin_host (name, value) VALUES
 ('machinename', 'SQLHOST01'), ('servername', 'SQLHOST01'), ('servicename', 'MSSQLSERVER'), ('instancename', NULL),
 ('productversion', '11.0.7001.0'), ('productlevel', 'SP4'), ('edition', 'Standard Edition (64-bit)'), ('engineedition', '2'),
 ('version', 'Microsoft SQL Server 2012 (SP4) - 11.0.7001.0 (X64) Standard Edition (64-bit) on Windows NT 6.3 <X64> (Build 9600: )'),
 ('language', 'us_english'), ('collation', 'SQL_Latin1_General_CP1_CI_AS'),
 ('cpu_count', '8'), ('physical_memory_mb', '16384'), ('other_processes_memory_mb', '3072'),
 ('windows_release', '6.3'), ('windows_service_pack_level', ''), ('windows_sku', '7');
CREATE TABLE standin_drives (drive CHAR(1) PRIMARY KEY, free_mb BIGINT);
INSERT INTO standin_drives (drive, free_mb) VALUES ('C', 40960), ('D', 512000), ('E', 204800), ('F', 81920), ('L', 102400);
EXEC sp_configure 'max server memory (MB)', 12288;
RECONFIGURE;
ALTER DATABASE master MODIFY FILE (NAME = master, FILENAME = 'C:\SQLSystem\master.mdf', SIZE = 5MB);
ALTER DATABASE master MODIFY FILE (NAME = mastlog, FILENAME = 'C:\SQLSystem\mastlog.ldf', SIZE = 2MB);
CREATE DATABASE tempdb ON PRIMARY (NAME = tempdev, FILENAME = 'C:\SQLSystem\tempdb.mdf', SIZE = 8MB, FILEGROWTH = 10%)
 LOG ON (NAME = templog, FILENAME = 'C:\SQLSystem\templog.ldf', SIZE = 1MB, FILEGROWTH = 10%);
CREATE DATABASE model ON PRIMARY (NAME = modeldev, FILENAME = 'C:\SQLSystem\model.mdf', SIZE = 4MB, FILEGROWTH = 1MB)
 LOG ON (NAME = modellog, FILENAME = 'C:\SQLSystem\modellog.ldf', SIZE = 1MB, FILEGROWTH = 10%);
CREATE DATABASE msdb ON PRIMARY (NAME = MSDBData, FILENAME = 'C:\SQLSystem\MSDBData.mdf', SIZE = 16MB)
 LOG ON (NAME = MSDBLog, FILENAME = 'C:\SQLSystem\MSDBLog.ldf', SIZE = 4MB);
CREATE LOGIN [dbfe] WITH PASSWORD = 'dbfe-Pass1', DEFAULT_DATABASE = [master];
ALTER SERVER ROLE [sysadmin] ADD MEMBER [dbfe];
GO
-- First user database: three data files on two drives in two filegroups, the log on a third drive
CREATE DATABASE [SalesDb] ON PRIMARY
 (NAME = SalesDb, FILENAME = 'D:\SQLData\SalesDb.mdf', SIZE = 64MB, MAXSIZE = UNLIMITED, FILEGROWTH = 16MB),
 FILEGROUP [Archive]
 (NAME = SalesDb_Archive1, FILENAME = 'E:\SQLData\SalesDb_Archive1.ndf', SIZE = 32MB, FILEGROWTH = 8MB),
 (NAME = SalesDb_Archive2, FILENAME = 'E:\SQLData\SalesDb_Archive2.ndf', SIZE = 32MB, MAXSIZE = 1GB, FILEGROWTH = 8MB)
 LOG ON (NAME = SalesDb_log, FILENAME = 'L:\SQLLogs\SalesDb_log.ldf', SIZE = 16MB, FILEGROWTH = 10%);
GO
USE [SalesDb];
CREATE TABLE [dbo].[Customers] (
 [CustomerID] INT IDENTITY(1,1) NOT NULL,
 [Name] NVARCHAR(100) NOT NULL,
 [City] NVARCHAR(50) NULL,
 [CreatedOn] DATETIME NOT NULL DEFAULT (GETDATE()),
 CONSTRAINT [PK_Customers] PRIMARY KEY CLUSTERED ([CustomerID] ASC)
) ON [PRIMARY];
CREATE TABLE [dbo].[Products] (
 [ProductID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
 [Name] NVARCHAR(100) NOT NULL,
 [Price] DECIMAL(10,2) NOT NULL,
 [Discontinued] BIT NOT NULL DEFAULT (0)
) ON [PRIMARY];
CREATE TABLE [dbo].[Orders] (
 [OrderID] INT IDENTITY(1,1) NOT NULL,
 [CustomerID] INT NOT NULL REFERENCES [Customers]([CustomerID]),
 [OrderDate] DATETIME NOT NULL,
 [Total] DECIMAL(12,2) NULL,
 [OrderGuid] UNIQUEIDENTIFIER NOT NULL DEFAULT (NEWID()),
 CONSTRAINT [PK_Orders] PRIMARY KEY CLUSTERED ([OrderID])
) ON [PRIMARY];
CREATE NONCLUSTERED INDEX [IX_Orders_CustomerID] ON [dbo].[Orders] ([CustomerID]) ON [PRIMARY];
CREATE TABLE [dbo].[OrderLines] (
 [OrderLineID] BIGINT IDENTITY(1,1) NOT NULL PRIMARY KEY,
 [OrderID] INT NOT NULL,
 [ProductID] INT NOT NULL,
 [Quantity] INT NOT NULL,
 [LinePrice] DECIMAL(12,2) NOT NULL
) ON [Archive];
CREATE NONCLUSTERED INDEX [IX_OrderLines_OrderID] ON [dbo].[OrderLines] ([OrderID]) ON [Archive];
CREATE TABLE [dbo].[AuditLog] (
 [LogTime] DATETIME NOT NULL,
 [Message] NVARCHAR(400) NULL
) ON [Archive];
INSERT INTO [dbo].[Customers] ([Name], [City]) VALUES (N'Alder Trading', N'Leeds'), (N'Birch & Co', N'York'), (N'Cedar Foods', N'Bristol'), (N'Dogwood Ltd', N'Leeds'), (N'Elm Street Books', N'Bath'), (N'Fir Tree Garden', N'Hull'), (N'Ginkgo Labs', N'Derby'), (N'Hazel Home', N'Ely');
INSERT INTO [dbo].[Products] ([Name], [Price]) VALUES (N'Pencil', 0.45), (N'Notebook', 2.99), (N'Stapler', 7.50), (N'Desk lamp', 24.00), (N'Paper ream', 4.25), (N'Ink', 12.80);
INSERT INTO [dbo].[Orders] ([CustomerID], [OrderDate], [Total]) SELECT c.CustomerID, DATEADD(day, -(c.CustomerID * 11 + p.ProductID * 3), GETDATE()), NULL FROM [dbo].[Customers] c CROSS JOIN [dbo].[Products] p;
INSERT INTO [dbo].[OrderLines] ([OrderID], [ProductID], [Quantity], [LinePrice]) SELECT o.OrderID, p.ProductID, (o.OrderID + p.ProductID) % 7 + 1, ((o.OrderID + p.ProductID) % 7 + 1) * p.Price FROM [dbo].[Orders] o CROSS JOIN [dbo].[Products] p WHERE (o.OrderID + p.ProductID) % 3 <> 0;
UPDATE [dbo].[Orders] SET [Total] = (SELECT SUM(l.LinePrice) FROM [dbo].[OrderLines] l WHERE l.OrderID = [Orders].[OrderID]);
INSERT INTO [dbo].[AuditLog] ([LogTime], [Message]) SELECT DATEADD(minute, -l.OrderLineID, GETDATE()), N'Line ' + CAST(l.OrderLineID AS NVARCHAR(20)) + N' booked' FROM [dbo].[OrderLines] l;
GO
CREATE PROCEDURE [dbo].[GetCustomerOrders] @CustomerID INT, @Top INT = 10
AS
BEGIN
 SET NOCOUNT ON;
 SELECT TOP (@Top) o.OrderID, o.OrderDate, o.Total, c.Name FROM [dbo].[Orders] o JOIN [dbo].[Customers] c ON c.CustomerID = o.CustomerID WHERE o.CustomerID = @CustomerID ORDER BY o.OrderDate DESC;
END
GO
-- Second user database: data on D: and F:, the log on L:
CREATE DATABASE [HRDb] ON PRIMARY
 (NAME = HRDb, FILENAME = 'D:\SQLData\HRDb.mdf', SIZE = 32MB, FILEGROWTH = 8MB),
 FILEGROUP [Documents]
 (NAME = HRDb_Docs, FILENAME = 'F:\SQLData\HRDb_Docs.ndf', SIZE = 128MB, FILEGROWTH = 10%)
 LOG ON (NAME = HRDb_log, FILENAME = 'L:\SQLLogs\HRDb_log.ldf', SIZE = 8MB, FILEGROWTH = 8MB);
GO
USE [HRDb];
CREATE TABLE [dbo].[Departments] (
 [DepartmentID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
 [Name] NVARCHAR(60) NOT NULL
);
CREATE TABLE [dbo].[Employees] (
 [EmployeeID] INT IDENTITY(1,1) NOT NULL,
 [DepartmentID] INT NOT NULL,
 [FullName] NVARCHAR(120) NOT NULL,
 [HiredOn] DATETIME NOT NULL,
 [Salary] MONEY NOT NULL,
 [Active] BIT NOT NULL DEFAULT (1),
 CONSTRAINT [PK_Employees] PRIMARY KEY CLUSTERED ([EmployeeID] ASC) WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF) ON [PRIMARY]
) ON [PRIMARY];
CREATE TABLE [dbo].[EmployeeDocuments] (
 [DocumentID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY,
 [EmployeeID] INT NOT NULL,
 [Title] NVARCHAR(200) NOT NULL,
 [Body] NVARCHAR(MAX) NULL
) ON [Documents] TEXTIMAGE_ON [Documents];
INSERT INTO [dbo].[Departments] ([Name]) VALUES (N'Finance'), (N'Sales'), (N'Warehouse'), (N'IT');
INSERT INTO [dbo].[Employees] ([DepartmentID], [FullName], [HiredOn], [Salary]) VALUES
 (1, N'Ann Archer', '2015-03-02', 4200.00), (2, N'Ben Baker', '2016-07-18', 3900.00), (2, N'Cara Cole', '2018-01-08', 3650.00),
 (3, N'Dan Drake', '2012-11-26', 3100.00), (3, N'Eve Ellis', '2019-05-13', 2950.00), (4, N'Finn Ford', '2020-09-01', 4800.00);
INSERT INTO [dbo].[EmployeeDocuments] ([EmployeeID], [Title], [Body]) SELECT e.EmployeeID, N'Contract of ' + e.FullName, REPLACE(N'Terms and conditions. ', N'.', N'. ' + e.FullName + N'.') FROM [dbo].[Employees] e;
INSERT INTO [dbo].[EmployeeDocuments] ([EmployeeID], [Title], [Body]) SELECT d.EmployeeID, N'Review of ' + d.Title, d.Body + d.Body + d.Body FROM [dbo].[EmployeeDocuments] d;
GO
USE [master];
