-- Core of the contacts & storage manager: users, the log of logins (listed by TimeFrame), patterns
-- (data sets) with their column and activity captions, and the application data (menu captions, mail server).
-- Users log in with their SQL Server login; a row in Users gives their level and pattern.
-- The rows below are the least a first login needs: the stand-in's login 'sa' as SUPERVISOR and one pattern.

CREATE TABLE Users (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Username nvarchar(max) NULL,
    FirstName nvarchar(max) NULL,
    LastName nvarchar(max) NULL,
    Userlevel nvarchar(max) NULL,
    Ml nvarchar(max) NULL,
    PatternID nvarchar(max) NULL,
    Company nvarchar(max) NULL,
    Department nvarchar(max) NULL,
    Office nvarchar(max) NULL,
    CompanyID nvarchar(max) NULL,
    DepartmentID nvarchar(max) NULL,
    OfficeID nvarchar(max) NULL
)
GO
CREATE TABLE LoginLog (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    FirstName nvarchar(max) NULL,
    LastName nvarchar(max) NULL,
    LoginDate date NULL,
    LoginTime time NULL,
    LogoutDate date NULL,
    LogoutTime time NULL,
    IP nvarchar(max) NULL,
    Username nvarchar(max) NULL
)
GO
CREATE TABLE Pattern (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Pattern nvarchar(max) NULL
)
GO
CREATE TABLE Columns (
    ID int NOT NULL PRIMARY KEY,
    Column1 nvarchar(max) NULL,
    Column2 nvarchar(max) NULL,
    Column3 nvarchar(max) NULL,
    Column4 nvarchar(max) NULL,
    Column5 nvarchar(max) NULL,
    Column6 nvarchar(max) NULL,
    Column7 nvarchar(max) NULL,
    Column8 nvarchar(max) NULL,
    Column9 nvarchar(max) NULL,
    Column10 nvarchar(max) NULL,
    Column11 nvarchar(max) NULL,
    Column12 nvarchar(max) NULL,
    Column13 nvarchar(max) NULL,
    Column14 nvarchar(max) NULL,
    Column15 nvarchar(max) NULL,
    Column16 nvarchar(max) NULL,
    Column17 nvarchar(max) NULL,
    Column18 nvarchar(max) NULL,
    Column19 nvarchar(max) NULL,
    Column20 nvarchar(max) NULL
)
GO
CREATE TABLE Activities (
    ID int NOT NULL PRIMARY KEY,
    Activity1 nvarchar(max) NULL,
    Activity2 nvarchar(max) NULL,
    Activity3 nvarchar(max) NULL,
    Activity4 nvarchar(max) NULL,
    Activity5 nvarchar(max) NULL,
    Activity6 nvarchar(max) NULL,
    Activity7 nvarchar(max) NULL,
    Activity8 nvarchar(max) NULL,
    Activity9 nvarchar(max) NULL,
    Activity10 nvarchar(max) NULL,
    Activity11 nvarchar(max) NULL,
    Activity12 nvarchar(max) NULL,
    Activity13 nvarchar(max) NULL,
    Activity14 nvarchar(max) NULL,
    Activity15 nvarchar(max) NULL,
    Activity16 nvarchar(max) NULL,
    Activity17 nvarchar(max) NULL,
    Activity18 nvarchar(max) NULL,
    Activity19 nvarchar(max) NULL,
    Activity20 nvarchar(max) NULL
)
GO
CREATE TABLE ApplicationData (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Amenu1 nvarchar(max) NULL,
    Amenu2 nvarchar(max) NULL,
    Bmenu1 nvarchar(max) NULL,
    Bmenu3 nvarchar(max) NULL,
    Smtp nvarchar(max) NULL,
    Port nvarchar(max) NULL,
    Ssl nvarchar(max) NULL
)
GO
INSERT INTO Users (Username, FirstName, LastName, Userlevel, Ml, PatternID) VALUES ('sa', 'System', 'Administrator', 'SUPERVISOR', 'sa@localhost', '1')
GO
INSERT INTO Pattern (Pattern) VALUES ('Pattern 1')
GO
INSERT INTO Columns (ID) VALUES (1)
GO
INSERT INTO Activities (ID) VALUES (1)
GO
INSERT INTO ApplicationData (Amenu1, Amenu2, Smtp, Port, Ssl) VALUES ('Login log', 'Activities', '127.0.0.1', '2525', 'false')
GO
CREATE PROCEDURE login_proc
    @username nvarchar(max)
AS
BEGIN
    SELECT * FROM Users WHERE Username = @username
END
GO
CREATE PROCEDURE applicationdata_proc
AS
BEGIN
    SELECT * FROM ApplicationData ORDER BY ID
END
GO
CREATE PROCEDURE loginlog_proc
    @username nvarchar(max),
    @firstname nvarchar(max),
    @lastname nvarchar(max),
    @logindate date,
    @logintime time,
    @ip nvarchar(max)
AS
BEGIN
    INSERT INTO LoginLog (FirstName, LastName, LoginDate, LoginTime, IP, Username) VALUES (@firstname, @lastname, @logindate, @logintime, @ip, @username)
    SELECT SCOPE_IDENTITY()
END
GO
CREATE PROCEDURE logout_proc
    @id int,
    @logoutdate date,
    @logouttime time
AS
BEGIN
    UPDATE LoginLog SET LogoutDate = @logoutdate, LogoutTime = @logouttime WHERE ID = @id
END
GO
CREATE PROCEDURE pattern_proc
AS
BEGIN
    SELECT * FROM Pattern ORDER BY ID
END
GO
CREATE PROCEDURE columns_proc
    @patternid nvarchar(max)
AS
BEGIN
    SELECT * FROM Columns WHERE ID = @patternid
END
GO
CREATE PROCEDURE layout_proc
    @patternid nvarchar(max)
AS
BEGIN
    SELECT (SELECT COUNT(*) FROM Visibility1 WHERE patternID = @patternid) AS Layout1, (SELECT COUNT(*) FROM Visibility2 WHERE patternID = @patternid) AS Layout2
END
GO
CREATE PROCEDURE patternadd_proc
    @pattern nvarchar(max)
AS
BEGIN
    INSERT INTO Pattern (Pattern) VALUES (@pattern)
    DECLARE @id int
    SET @id = SCOPE_IDENTITY()
    INSERT INTO Columns (ID) VALUES (@id)
    INSERT INTO Activities (ID) VALUES (@id)
    INSERT INTO Activities1 (ID, Activity1, Activity2, Activity3) VALUES (@id, 'IN', 'OUT', 'ORDER')
    INSERT INTO Visibility (ID) VALUES (@id)
    INSERT INTO VisibilityS (ID) VALUES (@id)
END
GO
