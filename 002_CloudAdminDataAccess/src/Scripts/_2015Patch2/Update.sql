CREATE TABLE dbo.BaseItemSort (
	ItemId uniqueidentifier NOT NULL,
	UserId uniqueidentifier NOT NULL,
	Sort bit NULL,
	Sequence int NULL,
	PRIMARY KEY (ItemId, UserId))
GO
INSERT INTO dbo.BaseItemSort (ItemId, UserId, Sort, Sequence)
SELECT ItemId, '00000000-0000-0000-0000-000000000000', NULL,
	CASE ItemId WHEN '16C28A47-16AD-42B9-85BA-9DE886E1A1C9' THEN 0 WHEN 'A49EC8A7-829D-4F7B-93CC-45212E2C2A0C' THEN 1
		WHEN '547F8066-BB00-45C0-85B7-98B4F73B9477' THEN 2 ELSE 3 END
FROM dbo.BaseItems WHERE ItemId IN ('16C28A47-16AD-42B9-85BA-9DE886E1A1C9', 'A49EC8A7-829D-4F7B-93CC-45212E2C2A0C',
	'547F8066-BB00-45C0-85B7-98B4F73B9477', 'DD8F83D8-5F59-4F4D-A164-71D47FD8ABF2');
GO
DECLARE @data varchar(max), @xml xml, @bin varbinary(max);
SELECT @data = Data FROM dbo.ItemProperties
	WHERE ItemId = '1BF121C1-EFC4-4851-9407-D652D3B7C5BF' AND RolePropertyId = '1E6F572A-EAB2-446D-826A-A55B4CE92963' AND UserId = '00000000-0000-0000-0000-000000000000';
IF ISNULL(@data, '') <> ''
BEGIN
	SET @xml = CAST(CAST(N'' AS xml).value('xs:base64Binary(sql:variable("@data"))', 'varbinary(max)') AS xml);
	SET @xml.modify('replace value of (/EnvironmentSettings/CurrentSchemeVersion/text())[1] with "2"');
	SET @bin = CAST(@xml AS varbinary(max));
	UPDATE dbo.ItemProperties SET Data = CAST(N'' AS xml).value('xs:base64Binary(sql:variable("@bin"))', 'varchar(max)')
		WHERE ItemId = '1BF121C1-EFC4-4851-9407-D652D3B7C5BF' AND RolePropertyId = '1E6F572A-EAB2-446D-826A-A55B4CE92963' AND UserId = '00000000-0000-0000-0000-000000000000';
END
GO
