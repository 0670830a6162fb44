IF DB_ID(@DatabaseName) IS NOT NULL
BEGIN
	DECLARE @drop nvarchar(max) = N'ALTER DATABASE ' + QUOTENAME(@DatabaseName) + N' SET SINGLE_USER WITH ROLLBACK IMMEDIATE; DROP DATABASE ' + QUOTENAME(@DatabaseName);
	EXEC (@drop);
END
GO
DECLARE @create nvarchar(max) = N'CREATE DATABASE ' + QUOTENAME(@DatabaseName);
EXEC (@create);
GO
