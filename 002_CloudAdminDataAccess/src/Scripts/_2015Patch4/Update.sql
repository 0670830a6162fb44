CREATE INDEX IX_BaseItems_ParentItemId ON dbo.BaseItems (ParentItemId)
GO
CREATE CLUSTERED INDEX IX_Logs_LogType_Timestamp ON dbo.Logs (LogType, Timestamp)
GO
CREATE INDEX IX_ItemProperties_UserId ON dbo.ItemProperties (UserId)
GO
DECLARE @data varchar(max), @xml xml, @bin varbinary(max);
SELECT @data = Data FROM dbo.ItemProperties
	WHERE ItemId = '1BF121C1-EFC4-4851-9407-D652D3B7C5BF' AND RolePropertyId = '1E6F572A-EAB2-446D-826A-A55B4CE92963' AND UserId = '00000000-0000-0000-0000-000000000000';
IF ISNULL(@data, '') <> ''
BEGIN
	SET @xml = CAST(CAST(N'' AS xml).value('xs:base64Binary(sql:variable("@data"))', 'varbinary(max)') AS xml);
	SET @xml.modify('replace value of (/EnvironmentSettings/CurrentSchemeVersion/text())[1] with "3"');
	SET @bin = CAST(@xml AS varbinary(max));
	UPDATE dbo.ItemProperties SET Data = CAST(N'' AS xml).value('xs:base64Binary(sql:variable("@bin"))', 'varchar(max)')
		WHERE ItemId = '1BF121C1-EFC4-4851-9407-D652D3B7C5BF' AND RolePropertyId = '1E6F572A-EAB2-446D-826A-A55B4CE92963' AND UserId = '00000000-0000-0000-0000-000000000000';
END
GO
