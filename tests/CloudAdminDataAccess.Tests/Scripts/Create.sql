CREATE TABLE Runs (Step int, Name text)
GO
INSERT INTO Runs VALUES (1, @DatabaseName)
go
  GO  
INSERT INTO Runs VALUES (2, @AccessUser)
