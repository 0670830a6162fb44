DECLARE @drop nvarchar(max) = N'';
SELECT @drop = @drop + N'DROP PROCEDURE dbo.' + QUOTENAME(name) + N';' FROM sys.procedures WHERE schema_id = SCHEMA_ID('dbo') AND name IN (
	'ConnectionTest', 'UserAdd', 'UserGetId', 'UserGetAll', 'UserCheckUpdate', 'UserUpdate', 'UserGetSingleUsernames', 'UserRemove',
	'SecurityGroupGetAll', 'SecurityGroupAdd', 'SecurityGroupSet', 'SecurityGroupRemove', 'SecurityGroupUsersAdd', 'SecurityGroupUsersDelete',
	'SecurityIdentsOfGroupSet', 'SecurityIdentsOfGroupRemove', 'SecurityIdentsOfGroupGet', 'SecurityGroupAssignmentsForAllItemsGet',
	'SecurityGroupAssignmentsRemove', 'SecuritySelectGroupsForSids', 'SecuritySelectGroupsForUsername',
	'PropertiesSet', 'PropertiesGet', 'PropertiesRemove', 'PropertiesUsageSet', 'PropertiesUsageGet', 'PropertiesUsageRemove',
	'BaseItemSet', 'BaseItemGet', 'BaseItemGetAll', 'BaseItemGetChilds', 'BaseItemRemove', 'BaseItemSortSet', 'BaseItemOrderSet', 'ItemCopy',
	'BaseItemRolesAdd', 'BaseItemRolesRemove', 'BaseItemRolesGet', 'LogsAdd', 'LogsGet', 'LogsRemove', 'LogsRemoveByDaysAndCount', 'ClearAll');
EXEC (@drop);
GO
CREATE PROCEDURE dbo.ConnectionTest AS
	SET NOCOUNT ON;
GO
CREATE PROCEDURE dbo.UserAdd @UserId uniqueidentifier, @Name nvarchar(256), @Domain nvarchar(256) = NULL, @Type int, @Sid nvarchar(256) = NULL AS
	SET NOCOUNT ON;
	IF NOT EXISTS (SELECT 1 FROM dbo.Users WHERE UserId = @UserId)
		INSERT INTO dbo.Users (UserId, Name, Domain, Type, Sid) VALUES (@UserId, @Name, @Domain, @Type, @Sid);
GO
CREATE PROCEDURE dbo.UserGetId @Name nvarchar(256), @Domain nvarchar(256) = NULL, @Type int, @Sid nvarchar(256) = NULL AS
	SET NOCOUNT ON;
	SELECT TOP 1 UserId FROM dbo.Users
	WHERE Name = @Name AND ISNULL(Domain, N'') = ISNULL(@Domain, N'') AND Type = @Type AND (ISNULL(@Sid, N'') = N'' OR Sid = @Sid);
GO
CREATE PROCEDURE dbo.UserGetAll AS
	SET NOCOUNT ON;
	SELECT UserId, Type, Name, Domain, Sid FROM dbo.Users ORDER BY Domain, Name;
GO
CREATE PROCEDURE dbo.UserCheckUpdate @Name nvarchar(256), @Domain nvarchar(256) = NULL, @Sid nvarchar(256) = NULL, @Type int AS
	SET NOCOUNT ON;
	SELECT COUNT(*) AS UserCount FROM dbo.Users
	WHERE Name = @Name AND ISNULL(Domain, N'') = ISNULL(@Domain, N'') AND Type = @Type AND (ISNULL(@Sid, N'') = N'' OR Sid = @Sid);
GO
CREATE PROCEDURE dbo.UserUpdate @UserId uniqueidentifier, @Domain nvarchar(256) = NULL, @Sid nvarchar(256) = NULL, @Name nvarchar(256), @Type int AS
	SET NOCOUNT ON;
	UPDATE dbo.Users SET Domain = @Domain, Sid = @Sid, Name = @Name, Type = @Type WHERE UserId = @UserId;
GO
CREATE PROCEDURE dbo.UserGetSingleUsernames AS
	SET NOCOUNT ON;
	SELECT DISTINCT Username AS Name FROM dbo.SecurityGroupUsers WHERE UserType = 2 ORDER BY Name;
GO
CREATE PROCEDURE dbo.UserRemove @UserId uniqueidentifier AS
	SET NOCOUNT ON;
	DELETE FROM dbo.ItemProperties WHERE UserId = @UserId;
	DELETE FROM dbo.ItemPropertiesUsage WHERE UserId = @UserId;
	DELETE FROM dbo.BaseItemSort WHERE UserId = @UserId;
	DELETE FROM dbo.Users WHERE UserId = @UserId;
GO
CREATE PROCEDURE dbo.SecurityGroupGetAll AS
	SET NOCOUNT ON;
	SELECT g.GroupId, g.Groupname, g.Description, u.Id, u.Domain, u.Sid, u.Username
	FROM dbo.SecurityGroups g LEFT JOIN dbo.SecurityGroupUsers u ON u.GroupId = g.GroupId
	ORDER BY g.GroupId, u.Username;
GO
CREATE PROCEDURE dbo.SecurityGroupAdd @GroupId uniqueidentifier, @Groupname nvarchar(256), @Description nvarchar(1024) = NULL AS
	SET NOCOUNT ON;
	INSERT INTO dbo.SecurityGroups (GroupId, Groupname, Description) VALUES (@GroupId, @Groupname, @Description);
GO
CREATE PROCEDURE dbo.SecurityGroupSet @GroupId uniqueidentifier, @Groupname nvarchar(256), @Description nvarchar(1024) = NULL AS
	SET NOCOUNT ON;
	UPDATE dbo.SecurityGroups SET Groupname = @Groupname, Description = @Description WHERE GroupId = @GroupId;
	IF @@ROWCOUNT = 0
		INSERT INTO dbo.SecurityGroups (GroupId, Groupname, Description) VALUES (@GroupId, @Groupname, @Description);
GO
CREATE PROCEDURE dbo.SecurityGroupRemove @GroupId uniqueidentifier AS
	SET NOCOUNT ON;
	DELETE FROM dbo.SecurityAssignments WHERE GroupId = @GroupId;
	DELETE FROM dbo.SecurityGroups WHERE GroupId = @GroupId;
GO
CREATE PROCEDURE dbo.SecurityGroupUsersAdd @Id uniqueidentifier OUTPUT, @GroupId uniqueidentifier, @Sid nvarchar(256) = NULL, @Domain nvarchar(256) = NULL, @Username nvarchar(256) = NULL, @UserType int AS
	SET NOCOUNT ON;
	IF @Id IS NULL OR @Id = '00000000-0000-0000-0000-000000000000' SET @Id = NEWID();
	INSERT INTO dbo.SecurityGroupUsers (Id, GroupId, Sid, Domain, Username, UserType) VALUES (@Id, @GroupId, @Sid, @Domain, @Username, @UserType);
GO
CREATE PROCEDURE dbo.SecurityGroupUsersDelete @GroupId uniqueidentifier, @Id uniqueidentifier AS
	SET NOCOUNT ON;
	DELETE FROM dbo.SecurityGroupUsers WHERE GroupId = @GroupId AND Id = @Id;
GO
CREATE PROCEDURE dbo.SecurityIdentsOfGroupSet @ItemId uniqueidentifier, @GroupId uniqueidentifier, @Idents nvarchar(max) AS
	SET NOCOUNT ON;
	DELETE FROM dbo.SecurityAssignments WHERE ItemId = @ItemId AND GroupId = @GroupId;
	DECLARE @pos int, @ident nvarchar(256);
	SET @Idents = ISNULL(@Idents, N'');
	IF @Idents = N''
		INSERT INTO dbo.SecurityAssignments (ItemId, GroupId, SecurityIdent) VALUES (@ItemId, @GroupId, N'');
	WHILE LEN(@Idents) > 0
	BEGIN
		SET @pos = CHARINDEX(N',', @Idents);
		IF @pos = 0 SET @pos = LEN(@Idents) + 1;
		SET @ident = LTRIM(RTRIM(LEFT(@Idents, @pos - 1)));
		SET @Idents = SUBSTRING(@Idents, @pos + 1, LEN(@Idents));
		IF @ident <> N'' AND NOT EXISTS (SELECT 1 FROM dbo.SecurityAssignments WHERE ItemId = @ItemId AND GroupId = @GroupId AND SecurityIdent = @ident)
			INSERT INTO dbo.SecurityAssignments (ItemId, GroupId, SecurityIdent) VALUES (@ItemId, @GroupId, @ident);
	END
GO
CREATE PROCEDURE dbo.SecurityIdentsOfGroupRemove @ItemId uniqueidentifier, @GroupId uniqueidentifier AS
	SET NOCOUNT ON;
	DELETE FROM dbo.SecurityAssignments WHERE ItemId = @ItemId AND GroupId = @GroupId;
GO
CREATE PROCEDURE dbo.SecurityIdentsOfGroupGet @ItemId uniqueidentifier, @GroupId uniqueidentifier AS
	SET NOCOUNT ON;
	SELECT SecurityIdent FROM dbo.SecurityAssignments WHERE ItemId = @ItemId AND GroupId = @GroupId;
GO
CREATE PROCEDURE dbo.SecurityGroupAssignmentsForAllItemsGet AS
	SET NOCOUNT ON;
	SELECT a.ItemId, a.GroupId, g.Groupname, a.SecurityIdent
	FROM dbo.SecurityAssignments a LEFT JOIN dbo.SecurityGroups g ON g.GroupId = a.GroupId
	ORDER BY a.ItemId, a.GroupId;
GO
CREATE PROCEDURE dbo.SecurityGroupAssignmentsRemove @ItemId uniqueidentifier AS
	SET NOCOUNT ON;
	DELETE FROM dbo.SecurityAssignments WHERE ItemId = @ItemId;
GO
CREATE PROCEDURE dbo.SecuritySelectGroupsForSids @Sids nvarchar(max) AS
	SET NOCOUNT ON;
	SELECT DISTINCT GroupId FROM dbo.SecurityGroupUsers
	WHERE ISNULL(Sid, N'') <> N'' AND CHARINDEX(N'''' + Sid + N'''', @Sids) > 0;
GO
CREATE PROCEDURE dbo.SecuritySelectGroupsForUsername @Username nvarchar(256) AS
	SET NOCOUNT ON;
	SELECT DISTINCT GroupId FROM dbo.SecurityGroupUsers WHERE Username = @Username;
GO
CREATE PROCEDURE dbo.PropertiesSet @UserId uniqueidentifier, @Data nvarchar(max) = NULL, @RolePropertyId uniqueidentifier, @ItemId uniqueidentifier AS
	SET NOCOUNT ON;
	UPDATE dbo.ItemProperties SET Data = @Data WHERE ItemId = @ItemId AND RolePropertyId = @RolePropertyId AND UserId = @UserId;
	IF @@ROWCOUNT = 0
		INSERT INTO dbo.ItemProperties (ItemId, RolePropertyId, UserId, Data) VALUES (@ItemId, @RolePropertyId, @UserId, @Data);
GO
CREATE PROCEDURE dbo.PropertiesGet @ItemId uniqueidentifier, @UserId uniqueidentifier, @RolePropertyId uniqueidentifier AS
	SET NOCOUNT ON;
	SELECT ItemId, RolePropertyId, UserId, Data FROM dbo.ItemProperties
	WHERE (@ItemId = '00000000-0000-0000-0000-000000000000' OR ItemId = @ItemId)
		AND (@RolePropertyId = '00000000-0000-0000-0000-000000000000' OR RolePropertyId = @RolePropertyId)
		AND UserId IN (@UserId, '00000000-0000-0000-0000-000000000000')
	ORDER BY ItemId, RolePropertyId, CASE WHEN UserId = @UserId THEN 0 ELSE 1 END;
GO
CREATE PROCEDURE dbo.PropertiesRemove @ItemId uniqueidentifier, @UserId uniqueidentifier, @RolePropertyId uniqueidentifier AS
	SET NOCOUNT ON;
	DELETE FROM dbo.ItemProperties WHERE ItemId = @ItemId AND UserId = @UserId AND RolePropertyId = @RolePropertyId;
GO
CREATE PROCEDURE dbo.PropertiesUsageSet @ItemId uniqueidentifier, @UserId uniqueidentifier, @RolePropertyId uniqueidentifier, @Usage int AS
	SET NOCOUNT ON;
	UPDATE dbo.ItemPropertiesUsage SET Usage = @Usage WHERE ItemId = @ItemId AND RolePropertyId = @RolePropertyId AND UserId = @UserId;
	IF @@ROWCOUNT = 0
		INSERT INTO dbo.ItemPropertiesUsage (ItemId, RolePropertyId, UserId, Usage) VALUES (@ItemId, @RolePropertyId, @UserId, @Usage);
GO
CREATE PROCEDURE dbo.PropertiesUsageGet @ItemId uniqueidentifier, @UserId uniqueidentifier, @RolePropertyId uniqueidentifier AS
	SET NOCOUNT ON;
	SELECT ItemId, RolePropertyId, UserId, Usage FROM dbo.ItemPropertiesUsage
	WHERE (@ItemId = '00000000-0000-0000-0000-000000000000' OR ItemId = @ItemId)
		AND (@RolePropertyId = '00000000-0000-0000-0000-000000000000' OR RolePropertyId = @RolePropertyId)
		AND UserId IN (@UserId, '00000000-0000-0000-0000-000000000000')
	ORDER BY ItemId, RolePropertyId, CASE WHEN UserId = @UserId THEN 1 ELSE 0 END;
GO
CREATE PROCEDURE dbo.PropertiesUsageRemove @ItemId uniqueidentifier, @UserId uniqueidentifier, @RolePropertyId uniqueidentifier AS
	SET NOCOUNT ON;
	DELETE FROM dbo.ItemPropertiesUsage WHERE ItemId = @ItemId AND UserId = @UserId AND RolePropertyId = @RolePropertyId;
GO
CREATE PROCEDURE dbo.BaseItemSet @ItemId uniqueidentifier, @ParentItemId uniqueidentifier, @UserId uniqueidentifier, @Text nvarchar(512) = NULL, @NodeTypeId uniqueidentifier,
	@Description nvarchar(max) = NULL, @ExternalId nvarchar(512) = NULL, @ImageId uniqueidentifier, @Private bit AS
	SET NOCOUNT ON;
	UPDATE dbo.BaseItems SET ParentItemId = @ParentItemId, UserId = @UserId, Text = @Text, NodeTypeId = @NodeTypeId, Description = @Description,
		ExternalId = @ExternalId, ImageId = @ImageId, Private = @Private WHERE ItemId = @ItemId;
	IF @@ROWCOUNT = 0
		INSERT INTO dbo.BaseItems (ItemId, ParentItemId, UserId, Text, NodeTypeId, Description, ExternalId, ImageId, Private)
		VALUES (@ItemId, @ParentItemId, @UserId, @Text, @NodeTypeId, @Description, @ExternalId, @ImageId, @Private);
GO
CREATE PROCEDURE dbo.BaseItemGet @ItemId uniqueidentifier, @UserId uniqueidentifier AS
	SET NOCOUNT ON;
	SELECT i.ItemId, i.ParentItemId, i.UserId, i.NodeTypeId, i.ImageId, i.Text, i.Description, i.ExternalId, i.Private, s.Sort, p.Sort AS ParentSort, s.Sequence
	FROM dbo.BaseItems i
	OUTER APPLY (SELECT TOP 1 Sort, Sequence FROM dbo.BaseItemSort WHERE ItemId = i.ItemId AND UserId IN (@UserId, '00000000-0000-0000-0000-000000000000') ORDER BY CASE WHEN UserId = @UserId THEN 0 ELSE 1 END) s
	OUTER APPLY (SELECT TOP 1 Sort FROM dbo.BaseItemSort WHERE ItemId = i.ParentItemId AND UserId IN (@UserId, '00000000-0000-0000-0000-000000000000') ORDER BY CASE WHEN UserId = @UserId THEN 0 ELSE 1 END) p
	WHERE i.ItemId = @ItemId AND (i.Private = 0 OR i.UserId IN (@UserId, '00000000-0000-0000-0000-000000000000'));
GO
CREATE PROCEDURE dbo.BaseItemGetAll @UserId uniqueidentifier AS
	SET NOCOUNT ON;
	SELECT i.ItemId, i.ParentItemId, i.UserId, i.NodeTypeId, i.ImageId, i.Text, i.Description, i.ExternalId, i.Private, s.Sort, p.Sort AS ParentSort, s.Sequence
	FROM dbo.BaseItems i
	OUTER APPLY (SELECT TOP 1 Sort, Sequence FROM dbo.BaseItemSort WHERE ItemId = i.ItemId AND UserId IN (@UserId, '00000000-0000-0000-0000-000000000000') ORDER BY CASE WHEN UserId = @UserId THEN 0 ELSE 1 END) s
	OUTER APPLY (SELECT TOP 1 Sort FROM dbo.BaseItemSort WHERE ItemId = i.ParentItemId AND UserId IN (@UserId, '00000000-0000-0000-0000-000000000000') ORDER BY CASE WHEN UserId = @UserId THEN 0 ELSE 1 END) p
	WHERE i.Private = 0 OR i.UserId IN (@UserId, '00000000-0000-0000-0000-000000000000')
	ORDER BY i.ParentItemId, s.Sequence, i.Text;
GO
CREATE PROCEDURE dbo.BaseItemGetChilds @ParentItemId uniqueidentifier, @UserId uniqueidentifier AS
	SET NOCOUNT ON;
	SELECT i.ItemId, i.ParentItemId, i.UserId, i.NodeTypeId, i.ImageId, i.Text, i.Description, i.ExternalId, i.Private, s.Sort, p.Sort AS ParentSort, s.Sequence
	FROM dbo.BaseItems i
	OUTER APPLY (SELECT TOP 1 Sort, Sequence FROM dbo.BaseItemSort WHERE ItemId = i.ItemId AND UserId IN (@UserId, '00000000-0000-0000-0000-000000000000') ORDER BY CASE WHEN UserId = @UserId THEN 0 ELSE 1 END) s
	OUTER APPLY (SELECT TOP 1 Sort FROM dbo.BaseItemSort WHERE ItemId = i.ParentItemId AND UserId IN (@UserId, '00000000-0000-0000-0000-000000000000') ORDER BY CASE WHEN UserId = @UserId THEN 0 ELSE 1 END) p
	WHERE i.ParentItemId = @ParentItemId AND (i.Private = 0 OR i.UserId IN (@UserId, '00000000-0000-0000-0000-000000000000'))
	ORDER BY s.Sequence, i.Text;
GO
CREATE PROCEDURE dbo.BaseItemRemove @ItemId uniqueidentifier AS
	SET NOCOUNT ON;
	DELETE FROM dbo.ItemProperties WHERE ItemId = @ItemId;
	DELETE FROM dbo.ItemPropertiesUsage WHERE ItemId = @ItemId;
	DELETE FROM dbo.BaseItemRoles WHERE ItemId = @ItemId;
	DELETE FROM dbo.BaseItemSort WHERE ItemId = @ItemId;
	DELETE FROM dbo.BaseItems WHERE ItemId = @ItemId;
GO
CREATE PROCEDURE dbo.BaseItemSortSet @ItemId uniqueidentifier, @UserId uniqueidentifier, @Sort bit AS
	SET NOCOUNT ON;
	UPDATE dbo.BaseItemSort SET Sort = @Sort WHERE ItemId = @ItemId AND UserId = @UserId;
	IF @@ROWCOUNT = 0
		INSERT INTO dbo.BaseItemSort (ItemId, UserId, Sort) VALUES (@ItemId, @UserId, @Sort);
GO
CREATE PROCEDURE dbo.BaseItemOrderSet @ItemId uniqueidentifier, @UserId uniqueidentifier, @Sequence int AS
	SET NOCOUNT ON;
	UPDATE dbo.BaseItemSort SET Sequence = @Sequence WHERE ItemId = @ItemId AND UserId = @UserId;
	IF @@ROWCOUNT = 0
		INSERT INTO dbo.BaseItemSort (ItemId, UserId, Sequence) VALUES (@ItemId, @UserId, @Sequence);
GO
CREATE PROCEDURE dbo.ItemCopy @ItemId uniqueidentifier, @CopyItemId uniqueidentifier, @CopyParentItemId uniqueidentifier AS
	SET NOCOUNT ON;
	INSERT INTO dbo.BaseItems (ItemId, ParentItemId, UserId, Text, NodeTypeId, Description, ExternalId, ImageId, Private)
	SELECT @CopyItemId, @CopyParentItemId, UserId, Text, NodeTypeId, Description, ExternalId, ImageId, Private FROM dbo.BaseItems WHERE ItemId = @ItemId;
	INSERT INTO dbo.ItemProperties (ItemId, RolePropertyId, UserId, Data)
	SELECT @CopyItemId, RolePropertyId, UserId, Data FROM dbo.ItemProperties WHERE ItemId = @ItemId;
	INSERT INTO dbo.ItemPropertiesUsage (ItemId, RolePropertyId, UserId, Usage)
	SELECT @CopyItemId, RolePropertyId, UserId, Usage FROM dbo.ItemPropertiesUsage WHERE ItemId = @ItemId;
	INSERT INTO dbo.BaseItemRoles (ItemId, RoleId) SELECT @CopyItemId, RoleId FROM dbo.BaseItemRoles WHERE ItemId = @ItemId;
GO
CREATE PROCEDURE dbo.BaseItemRolesAdd @ItemId uniqueidentifier, @RoleId uniqueidentifier AS
	SET NOCOUNT ON;
	IF NOT EXISTS (SELECT 1 FROM dbo.BaseItemRoles WHERE ItemId = @ItemId AND RoleId = @RoleId)
		INSERT INTO dbo.BaseItemRoles (ItemId, RoleId) VALUES (@ItemId, @RoleId);
GO
CREATE PROCEDURE dbo.BaseItemRolesRemove @ItemId uniqueidentifier, @RoleId uniqueidentifier AS
	SET NOCOUNT ON;
	DELETE FROM dbo.BaseItemRoles WHERE ItemId = @ItemId AND RoleId = @RoleId;
GO
CREATE PROCEDURE dbo.BaseItemRolesGet @ItemId uniqueidentifier AS
	SET NOCOUNT ON;
	SELECT ItemId, RoleId FROM dbo.BaseItemRoles
	WHERE @ItemId = '00000000-0000-0000-0000-000000000000' OR ItemId = @ItemId
	ORDER BY ItemId;
GO
CREATE PROCEDURE dbo.LogsAdd @LogId uniqueidentifier, @LogType int, @Username nvarchar(256) = NULL, @ItemName nvarchar(512) = NULL, @Computer nvarchar(256) = NULL,
	@ItemId uniqueidentifier, @Details nvarchar(max) = NULL, @Timestamp datetime = NULL AS
	SET NOCOUNT ON;
	IF @LogId IS NULL OR @LogId = '00000000-0000-0000-0000-000000000000' SET @LogId = NEWID();
	INSERT INTO dbo.Logs (LogId, LogType, Timestamp, Username, ItemId, ItemName, Computer, Details)
	VALUES (@LogId, @LogType, ISNULL(@Timestamp, GETUTCDATE()), @Username, @ItemId, @ItemName, @Computer, @Details);
GO
CREATE PROCEDURE dbo.LogsGet @LogType int, @ItemId uniqueidentifier, @WhereDateStart datetime = NULL, @WhereDateEnd datetime = NULL,
	@WhereItemName nvarchar(512) = NULL, @WhereUsername nvarchar(256) = NULL, @WhereComputer nvarchar(256) = NULL AS
	SET NOCOUNT ON;
	SELECT LogId, LogType, Timestamp, Username, ItemId, ItemName, Computer, Details FROM dbo.Logs
	WHERE LogType = @LogType
		AND (@ItemId = '00000000-0000-0000-0000-000000000000' OR ItemId = @ItemId)
		AND (@WhereDateStart IS NULL OR @WhereDateStart >= '99991230' OR Timestamp > @WhereDateStart)
		AND (@WhereDateEnd IS NULL OR @WhereDateEnd >= '99991230' OR Timestamp < @WhereDateEnd)
		AND (ISNULL(@WhereItemName, N'') = N'' OR ItemName LIKE N'%' + @WhereItemName + N'%')
		AND (ISNULL(@WhereUsername, N'') = N'' OR Username LIKE N'%' + @WhereUsername + N'%')
		AND (ISNULL(@WhereComputer, N'') = N'' OR Computer LIKE N'%' + @WhereComputer + N'%')
	ORDER BY Timestamp DESC;
GO
CREATE PROCEDURE dbo.LogsRemove @ItemId uniqueidentifier, @LogType int, @LogId uniqueidentifier AS
	SET NOCOUNT ON;
	DELETE FROM dbo.Logs WHERE LogType = @LogType
		AND (@ItemId = '00000000-0000-0000-0000-000000000000' OR ItemId = @ItemId)
		AND (@LogId = '00000000-0000-0000-0000-000000000000' OR LogId = @LogId);
GO
CREATE PROCEDURE dbo.LogsRemoveByDaysAndCount @LogType int, @Days int, @Count int AS
	SET NOCOUNT ON;
	IF @Days > 0
		DELETE FROM dbo.Logs WHERE LogType = @LogType AND Timestamp < DATEADD(day, -@Days, GETUTCDATE());
	IF @Count > 0
		DELETE l FROM dbo.Logs l WHERE l.LogType = @LogType
			AND l.LogId NOT IN (SELECT TOP (@Count) LogId FROM dbo.Logs WHERE LogType = @LogType ORDER BY Timestamp DESC);
GO
CREATE PROCEDURE dbo.ClearAll @CurrentUserId uniqueidentifier AS
	SET NOCOUNT ON;
	DELETE FROM dbo.ItemProperties WHERE ItemId <> '1BF121C1-EFC4-4851-9407-D652D3B7C5BF' OR UserId NOT IN (@CurrentUserId, '00000000-0000-0000-0000-000000000000');
	DELETE FROM dbo.ItemPropertiesUsage;
	DELETE FROM dbo.BaseItemRoles;
	DELETE FROM dbo.SecurityAssignments;
	DELETE FROM dbo.Logs;
	DELETE FROM dbo.BaseItemSort WHERE ItemId NOT IN (SELECT ItemId FROM dbo.BaseItems WHERE ParentItemId = '00000000-0000-0000-0000-000000000000');
	DELETE FROM dbo.BaseItems WHERE ParentItemId <> '00000000-0000-0000-0000-000000000000';
GO
