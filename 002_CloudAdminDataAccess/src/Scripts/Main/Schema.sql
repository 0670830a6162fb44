CREATE TABLE dbo.Users (
	UserId uniqueidentifier NOT NULL PRIMARY KEY,
	Name nvarchar(256) NOT NULL,
	Domain nvarchar(256) NULL,
	Type int NOT NULL,
	Sid nvarchar(256) NULL)
GO
CREATE TABLE dbo.SecurityGroups (
	GroupId uniqueidentifier NOT NULL PRIMARY KEY,
	Groupname nvarchar(256) NOT NULL,
	Description nvarchar(1024) NULL)
GO
CREATE TABLE dbo.SecurityGroupUsers (
	Id uniqueidentifier NOT NULL PRIMARY KEY,
	GroupId uniqueidentifier NOT NULL REFERENCES dbo.SecurityGroups (GroupId) ON DELETE CASCADE,
	Sid nvarchar(256) NULL,
	Domain nvarchar(256) NULL,
	Username nvarchar(256) NULL,
	UserType int NOT NULL)
GO
CREATE TABLE dbo.SecurityAssignments (
	ItemId uniqueidentifier NOT NULL,
	GroupId uniqueidentifier NOT NULL,
	SecurityIdent nvarchar(256) NOT NULL,
	PRIMARY KEY (ItemId, GroupId, SecurityIdent))
GO
CREATE TABLE dbo.BaseItems (
	ItemId uniqueidentifier NOT NULL PRIMARY KEY,
	ParentItemId uniqueidentifier NOT NULL,
	UserId uniqueidentifier NOT NULL,
	NodeTypeId uniqueidentifier NOT NULL,
	ImageId uniqueidentifier NOT NULL,
	Text nvarchar(512) NULL,
	Description nvarchar(max) NULL,
	ExternalId nvarchar(512) NULL,
	Private bit NOT NULL)
GO
CREATE TABLE dbo.BaseItemRoles (
	ItemId uniqueidentifier NOT NULL,
	RoleId uniqueidentifier NOT NULL,
	PRIMARY KEY (ItemId, RoleId))
GO
CREATE TABLE dbo.ItemProperties (
	ItemId uniqueidentifier NOT NULL,
	RolePropertyId uniqueidentifier NOT NULL,
	UserId uniqueidentifier NOT NULL,
	Data nvarchar(max) NULL,
	PRIMARY KEY (ItemId, RolePropertyId, UserId))
GO
CREATE TABLE dbo.ItemPropertiesUsage (
	ItemId uniqueidentifier NOT NULL,
	RolePropertyId uniqueidentifier NOT NULL,
	UserId uniqueidentifier NOT NULL,
	Usage int NOT NULL,
	PRIMARY KEY (ItemId, RolePropertyId, UserId))
GO
CREATE TABLE dbo.Logs (
	LogId uniqueidentifier NOT NULL PRIMARY KEY NONCLUSTERED,
	LogType int NOT NULL,
	Timestamp datetime NOT NULL,
	Username nvarchar(256) NULL,
	ItemId uniqueidentifier NOT NULL,
	ItemName nvarchar(512) NULL,
	Computer nvarchar(256) NULL,
	Details nvarchar(max) NULL)
GO
