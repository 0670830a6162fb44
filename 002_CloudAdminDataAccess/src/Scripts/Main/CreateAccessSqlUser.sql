IF SUSER_ID(@AccessUser) IS NULL
BEGIN
	DECLARE @login nvarchar(max) = N'CREATE LOGIN ' + QUOTENAME(@AccessUser) + N' WITH PASSWORD = N''' + REPLACE(@AccessPassword, N'''', N'''''') + N''', DEFAULT_DATABASE = ' + QUOTENAME(@DatabaseName);
	EXEC (@login);
END
GO
DECLARE @user nvarchar(max) = N'USE ' + QUOTENAME(@DatabaseName) + N';
IF USER_ID(@u) IS NULL EXEC (N''CREATE USER '' + QUOTENAME(@u) + N'' FOR LOGIN '' + QUOTENAME(@u));
EXEC sp_addrolemember N''db_datareader'', @u;
EXEC (N''GRANT EXECUTE TO '' + QUOTENAME(@u));';
EXEC sp_executesql @user, N'@u sysname', @u = @AccessUser;
GO
