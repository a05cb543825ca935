-- Contacts part of the contacts & storage manager: members (DataDetails), their activities (DataActivity),
-- companies/departments/offices, contacts and their captions, mail templates, the search-column choices
-- of Filter1/Filter2 (Visibility), saved grid layouts (Visibility1/2) and the log of sent e-mail.
-- Every procedure parameter is OUTPUT because the forms send them all as InputOutput.
-- Paging procedures return one page (RowNumber is the row's place); count procedures return the last page number.

CREATE TABLE DataDetails (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Company nvarchar(max) NULL,
    Department nvarchar(max) NULL,
    Office nvarchar(max) NULL,
    Username nvarchar(max) NULL,
    Password nvarchar(max) NULL,
    FirstName nvarchar(max) NULL,
    LastName nvarchar(max) NULL,
    Bussines nvarchar(max) NULL,
    HomePhone nvarchar(max) NULL,
    CellPhone nvarchar(max) NULL,
    OtherPhone nvarchar(max) NULL,
    Email nvarchar(max) NULL,
    Birthday date NULL,
    HomeAddress nvarchar(max) NULL,
    Image image NULL,
    Date date NULL,
    Time nvarchar(max) NULL,
    DataBaseUser nvarchar(max) NULL,
    Pattern nvarchar(max) NULL,
    PatternID nvarchar(max) NULL,
    Collumn1 nvarchar(max) NULL,
    Collumn2 nvarchar(max) NULL,
    Collumn3 nvarchar(max) NULL,
    Collumn4 nvarchar(max) NULL,
    Collumn5 nvarchar(max) NULL,
    Collumn6 nvarchar(max) NULL,
    Collumn7 nvarchar(max) NULL,
    Collumn8 nvarchar(max) NULL,
    Collumn9 nvarchar(max) NULL,
    Collumn10 nvarchar(max) NULL,
    Collumn11 nvarchar(max) NULL,
    Collumn12 nvarchar(max) NULL,
    Collumn13 nvarchar(max) NULL,
    Collumn14 nvarchar(max) NULL,
    Collumn15 nvarchar(max) NULL,
    Collumn16 nvarchar(max) NULL,
    Collumn17 nvarchar(max) NULL,
    Collumn18 nvarchar(max) NULL,
    Collumn19 nvarchar(max) NULL,
    Collumn20 nvarchar(max) NULL,
    Remark nvarchar(max) NULL,
    CompanyID nvarchar(max) NULL,
    DepartmentID nvarchar(max) NULL,
    OfficeID nvarchar(max) NULL,
    ImageName nvarchar(max) NULL
)
GO
CREATE TABLE DataActivity (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Company nvarchar(max) NULL,
    Department nvarchar(max) NULL,
    Office nvarchar(max) NULL,
    Username nvarchar(max) NULL,
    Password nvarchar(max) NULL,
    FirstName nvarchar(max) NULL,
    LastName nvarchar(max) NULL,
    Description nvarchar(max) NULL,
    Solution nvarchar(max) NULL,
    Activity nvarchar(max) NULL,
    OtherActivity nvarchar(max) NULL,
    Status nvarchar(max) NULL,
    Bussines nvarchar(max) NULL,
    HomePhone nvarchar(max) NULL,
    CellPhone nvarchar(max) NULL,
    OtherPhone nvarchar(max) NULL,
    Email nvarchar(max) NULL,
    Birthday date NULL,
    HomeAddress nvarchar(max) NULL,
    Date date NULL,
    Time nvarchar(max) NULL,
    DataBaseUser nvarchar(max) NULL,
    Pattern nvarchar(max) NULL,
    PatternID nvarchar(max) NULL,
    Collumn1 nvarchar(max) NULL,
    Collumn2 nvarchar(max) NULL,
    Collumn3 nvarchar(max) NULL,
    Collumn4 nvarchar(max) NULL,
    Collumn5 nvarchar(max) NULL,
    Collumn6 nvarchar(max) NULL,
    Collumn7 nvarchar(max) NULL,
    Collumn8 nvarchar(max) NULL,
    Collumn9 nvarchar(max) NULL,
    Collumn10 nvarchar(max) NULL,
    Collumn11 nvarchar(max) NULL,
    Collumn12 nvarchar(max) NULL,
    Collumn13 nvarchar(max) NULL,
    Collumn14 nvarchar(max) NULL,
    Collumn15 nvarchar(max) NULL,
    Collumn16 nvarchar(max) NULL,
    Collumn17 nvarchar(max) NULL,
    Collumn18 nvarchar(max) NULL,
    Collumn19 nvarchar(max) NULL,
    Collumn20 nvarchar(max) NULL,
    DataInputID nvarchar(max) NULL,
    DataID nvarchar(max) NULL,
    Year nvarchar(max) NULL,
    Remark nvarchar(max) NULL,
    CompanyID nvarchar(max) NULL,
    DepartmentID nvarchar(max) NULL,
    OfficeID nvarchar(max) NULL,
    InfoDate date NULL,
    DataDetailsID nvarchar(max) NULL
)
GO
CREATE TABLE Company (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Company nvarchar(max) NULL
)
GO
CREATE TABLE Department (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Department nvarchar(max) NULL,
    companyID nvarchar(max) NULL
)
GO
CREATE TABLE Office (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Office nvarchar(max) NULL,
    departmentID nvarchar(max) NULL,
    companyID nvarchar(max) NULL
)
GO
CREATE TABLE Contact (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Contact nvarchar(max) NULL,
    Phone nvarchar(max) NULL,
    CellPhone nvarchar(max) NULL,
    OtherPhone nvarchar(max) NULL,
    Email nvarchar(max) NULL,
    Date datetime NULL,
    Time nvarchar(max) NULL,
    DataBaseUser nvarchar(max) NULL,
    Pattern nvarchar(max) NULL,
    PatternID nvarchar(max) NULL,
    Company nvarchar(max) NULL,
    Department nvarchar(max) NULL,
    Office nvarchar(max) NULL,
    Collumn1 nvarchar(max) NULL,
    Collumn2 nvarchar(max) NULL,
    Collumn3 nvarchar(max) NULL,
    Collumn4 nvarchar(max) NULL,
    Collumn5 nvarchar(max) NULL,
    Collumn6 nvarchar(max) NULL,
    Collumn7 nvarchar(max) NULL,
    Collumn8 nvarchar(max) NULL,
    Collumn9 nvarchar(max) NULL,
    Collumn10 nvarchar(max) NULL,
    CompanyID nvarchar(max) NULL,
    DepartmentID nvarchar(max) NULL,
    OfficeID nvarchar(max) NULL
)
GO
CREATE TABLE Contacts (
    ID int NOT NULL PRIMARY KEY,
    Contact1 nvarchar(max) NULL,
    Contact2 nvarchar(max) NULL,
    Contact3 nvarchar(max) NULL,
    Contact4 nvarchar(max) NULL,
    Contact5 nvarchar(max) NULL,
    Contact6 nvarchar(max) NULL,
    Contact7 nvarchar(max) NULL,
    Contact8 nvarchar(max) NULL,
    Contact9 nvarchar(max) NULL,
    Contact10 nvarchar(max) NULL
)
GO
CREATE TABLE Text (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    TextName nvarchar(max) NULL,
    Text nvarchar(max) NULL,
    Pattern nvarchar(max) NULL,
    PatternID nvarchar(max) NULL
)
GO
CREATE TABLE Visibility (
    ID int NOT NULL PRIMARY KEY,
    r7 bit NOT NULL DEFAULT 0,
    r8 bit NOT NULL DEFAULT 0,
    r9 bit NOT NULL DEFAULT 0,
    r10 bit NOT NULL DEFAULT 0,
    r11 bit NOT NULL DEFAULT 0,
    r12 bit NOT NULL DEFAULT 0,
    r13 bit NOT NULL DEFAULT 0,
    r14 bit NOT NULL DEFAULT 0,
    r15 bit NOT NULL DEFAULT 0,
    r16 bit NOT NULL DEFAULT 0,
    r17 bit NOT NULL DEFAULT 0,
    r18 bit NOT NULL DEFAULT 0,
    r19 bit NOT NULL DEFAULT 0,
    r20 bit NOT NULL DEFAULT 0,
    r21 bit NOT NULL DEFAULT 0,
    r22 bit NOT NULL DEFAULT 0,
    r23 bit NOT NULL DEFAULT 0,
    r24 bit NOT NULL DEFAULT 0,
    r25 bit NOT NULL DEFAULT 0,
    r26 bit NOT NULL DEFAULT 0,
    r27 bit NOT NULL DEFAULT 0,
    r28 bit NOT NULL DEFAULT 0,
    r29 bit NOT NULL DEFAULT 0,
    r30 bit NOT NULL DEFAULT 0,
    r31 bit NOT NULL DEFAULT 0,
    r32 bit NOT NULL DEFAULT 0,
    r33 bit NOT NULL DEFAULT 0,
    r34 bit NOT NULL DEFAULT 0,
    r35 bit NOT NULL DEFAULT 0,
    r36 bit NOT NULL DEFAULT 0,
    r37 bit NOT NULL DEFAULT 0,
    r38 bit NOT NULL DEFAULT 0,
    r39 bit NOT NULL DEFAULT 0,
    r40 bit NOT NULL DEFAULT 0,
    r41 bit NOT NULL DEFAULT 0,
    r42 bit NOT NULL DEFAULT 0,
    r43 bit NOT NULL DEFAULT 0,
    t1 bit NOT NULL DEFAULT 0,
    t2 bit NOT NULL DEFAULT 0,
    t3 bit NOT NULL DEFAULT 0,
    t4 bit NOT NULL DEFAULT 0,
    t5 bit NOT NULL DEFAULT 0,
    t6 bit NOT NULL DEFAULT 0,
    t7 bit NOT NULL DEFAULT 0,
    t8 bit NOT NULL DEFAULT 0,
    t9 bit NOT NULL DEFAULT 0,
    t10 bit NOT NULL DEFAULT 0,
    t11 bit NOT NULL DEFAULT 0,
    t12 bit NOT NULL DEFAULT 0,
    t13 bit NOT NULL DEFAULT 0,
    t14 bit NOT NULL DEFAULT 0,
    t15 bit NOT NULL DEFAULT 0,
    t16 bit NOT NULL DEFAULT 0,
    t17 bit NOT NULL DEFAULT 0,
    t18 bit NOT NULL DEFAULT 0,
    t19 bit NOT NULL DEFAULT 0,
    t20 bit NOT NULL DEFAULT 0,
    t21 bit NOT NULL DEFAULT 0,
    t22 bit NOT NULL DEFAULT 0,
    t23 bit NOT NULL DEFAULT 0,
    t24 bit NOT NULL DEFAULT 0,
    t25 bit NOT NULL DEFAULT 0,
    t26 bit NOT NULL DEFAULT 0,
    t27 bit NOT NULL DEFAULT 0,
    t28 bit NOT NULL DEFAULT 0,
    t29 bit NOT NULL DEFAULT 0,
    t30 bit NOT NULL DEFAULT 0,
    t31 bit NOT NULL DEFAULT 0,
    t32 bit NOT NULL DEFAULT 0,
    t33 bit NOT NULL DEFAULT 0,
    t34 bit NOT NULL DEFAULT 0,
    t35 bit NOT NULL DEFAULT 0,
    t36 bit NOT NULL DEFAULT 0,
    t37 bit NOT NULL DEFAULT 0,
    t38 bit NOT NULL DEFAULT 0,
    t39 bit NOT NULL DEFAULT 0,
    t40 bit NOT NULL DEFAULT 0,
    t41 bit NOT NULL DEFAULT 0,
    t42 bit NOT NULL DEFAULT 0,
    t43 bit NOT NULL DEFAULT 0
)
GO
INSERT INTO Visibility (ID) VALUES (1)
GO
CREATE TABLE Visibility1 (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    dgDiplayindex int NULL,
    dgWidth int NULL,
    dgVisibility bit NULL,
    dgIndex int NULL,
    patternID nvarchar(max) NULL,
    dgHeadertext nvarchar(max) NULL
)
GO
CREATE TABLE Visibility2 (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    dgDiplayindex int NULL,
    dgWidth int NULL,
    dgVisibility bit NULL,
    dgIndex int NULL,
    patternID nvarchar(max) NULL,
    dgHeadertext nvarchar(max) NULL
)
GO
CREATE TABLE SentEmail (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Date date NULL,
    Time time NULL,
    DataBaseUsername nvarchar(max) NULL,
    EmailFrom nvarchar(max) NULL,
    EmailTo nvarchar(max) NULL,
    Username nvarchar(max) NULL,
    FirstName nvarchar(max) NULL,
    LastName nvarchar(max) NULL,
    Subject nvarchar(max) NULL,
    Message nvarchar(max) NULL,
    Company nvarchar(max) NULL,
    Department nvarchar(max) NULL,
    Office nvarchar(max) NULL,
    Pattern nvarchar(max) NULL,
    PatternID nvarchar(max) NULL
)
GO
CREATE PROCEDURE Counter_proc
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    SELECT COUNT(*) FROM DataDetails WHERE PatternID = @patternid
END
GO
CREATE PROCEDURE DataDetails2_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID) AS RowNumber FROM DataDetails WHERE PatternID = @patternid)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE Count_proc
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM DataDetails WHERE PatternID = @patternid
END
GO
CREATE PROCEDURE DataHistory_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID DESC) AS RowNumber FROM DataActivity WHERE PatternID = @patternid)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE CountHistory_proc
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM DataActivity WHERE PatternID = @patternid
END
GO
CREATE PROCEDURE infowarningupdatedatainputid_proc
    @patternid nvarchar(max) OUTPUT,
    @Pagesize nvarchar(max) OUTPUT,
    @Pagenum nvarchar(max) OUTPUT
AS
BEGIN
    SELECT TOP 1 * FROM DataActivity WHERE PatternID = @patternid ORDER BY ID DESC
END
GO
CREATE PROCEDURE datactivity2_proc
    @filter int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    SELECT * FROM DataActivity WHERE ID = @filter
END
GO
CREATE PROCEDURE historyinfodate1_proc
    @patternid nvarchar(max) OUTPUT,
    @activityID nvarchar(max) OUTPUT
AS
BEGIN
    SELECT * FROM DataActivity WHERE PatternID = @patternid AND DataInputID = @activityID ORDER BY ID
END
GO
CREATE PROCEDURE datadetailsusername_proc
    @username nvarchar(max) OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    SELECT Username, ID FROM DataDetails WHERE Username = @username AND PatternID = @patternid
END
GO
CREATE PROCEDURE ReadImage_proc
    @imgId int OUTPUT
AS
BEGIN
    SELECT Image, ImageName FROM DataDetails WHERE ID = @imgId
END
GO
CREATE PROCEDURE historydatadetailsid_proc
    @filter nvarchar(max) OUTPUT,
    @PageSize int OUTPUT,
    @PageNum int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID DESC) AS RowNumber FROM DataActivity WHERE PatternID = @patternid AND DataDetailsID = @filter)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE historycountdatadetailsid_proc
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT,
    @filter nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM DataActivity WHERE PatternID = @patternid AND DataDetailsID = @filter
END
GO
CREATE PROCEDURE date_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID) AS RowNumber FROM DataDetails WHERE PatternID = @patternid AND Date = @filter)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE datefilters_proc
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM DataDetails WHERE PatternID = @patternid AND Date = @filter
END
GO
CREATE PROCEDURE birthday_proc
    @filter date OUTPUT,
    @PageSize int OUTPUT,
    @PageNum int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID) AS RowNumber FROM DataDetails WHERE PatternID = @patternid AND MONTH(Birthday) = MONTH(@filter) AND DAY(Birthday) = DAY(@filter))
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE countbirthday_proc
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM DataDetails WHERE PatternID = @patternid AND MONTH(Birthday) = MONTH(@filter) AND DAY(Birthday) = DAY(@filter)
END
GO
CREATE PROCEDURE historydate_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID DESC) AS RowNumber FROM DataActivity WHERE PatternID = @patternid AND Date = @filter)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE historydatefilters_proc
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM DataActivity WHERE PatternID = @patternid AND Date = @filter
END
GO
CREATE PROCEDURE datainfo_proc
    @id int OUTPUT
AS
BEGIN
    SELECT * FROM DataActivity WHERE ID = @id
END
GO
