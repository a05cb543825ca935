-- Storage part of the contacts & storage manager: stock items, their activities (movements,
-- orders, reminders), the storage activity names and the column choices of FilterS1/FilterS2.
-- Every procedure parameter is OUTPUT because the forms send them all as InputOutput.
-- Paging procedures return one page (RowNumber is the row's place); count procedures return the last page number.

CREATE TABLE StorageDetails (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Code nvarchar(max) NULL,
    Date date NULL,
    Time nvarchar(max) NULL,
    Amount nvarchar(max) NULL,
    SN nvarchar(max) NULL,
    Supplier nvarchar(max) NULL,
    Manufacturer nvarchar(max) NULL,
    Type nvarchar(max) NULL,
    Tax nvarchar(max) NULL,
    Purchase nvarchar(max) NULL,
    Selling nvarchar(max) NULL,
    VAT nvarchar(max) NULL,
    Discount nvarchar(max) NULL,
    Remark nvarchar(max) NULL,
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
    supplierID nvarchar(max) NULL,
    manufacturerID nvarchar(max) NULL,
    typeID nvarchar(max) NULL
)
GO
CREATE TABLE StorageActivity (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    Code nvarchar(max) NULL,
    Date date NULL,
    Time nvarchar(max) NULL,
    Amount nvarchar(max) NULL,
    SN nvarchar(max) NULL,
    Supplier nvarchar(max) NULL,
    Manufacturer nvarchar(max) NULL,
    Type nvarchar(max) NULL,
    Tax nvarchar(max) NULL,
    Purchase nvarchar(max) NULL,
    Selling nvarchar(max) NULL,
    VAT nvarchar(max) NULL,
    Discount nvarchar(max) NULL,
    Remark nvarchar(max) NULL,
    DataBaseUser nvarchar(max) NULL,
    Description nvarchar(max) NULL,
    Solution nvarchar(max) NULL,
    Activity nvarchar(max) NULL,
    OtherActivity nvarchar(max) NULL,
    Status nvarchar(max) NULL,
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
    supplierID nvarchar(max) NULL,
    manufacturerID nvarchar(max) NULL,
    typeID nvarchar(max) NULL,
    InfoDate date NULL
)
GO
CREATE TABLE Activities1 (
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
CREATE TABLE VisibilityS (
    ID int NOT NULL PRIMARY KEY,
    r6 bit NOT NULL DEFAULT 1,
    r7 bit NOT NULL DEFAULT 1,
    r8 bit NOT NULL DEFAULT 1,
    r9 bit NOT NULL DEFAULT 1,
    r10 bit NOT NULL DEFAULT 1,
    r11 bit NOT NULL DEFAULT 1,
    r12 bit NOT NULL DEFAULT 1,
    r13 bit NOT NULL DEFAULT 1,
    r14 bit NOT NULL DEFAULT 1,
    r15 bit NOT NULL DEFAULT 1,
    r16 bit NOT NULL DEFAULT 1,
    r21 bit NOT NULL DEFAULT 1,
    r22 bit NOT NULL DEFAULT 1,
    r23 bit NOT NULL DEFAULT 1,
    r24 bit NOT NULL DEFAULT 1,
    r25 bit NOT NULL DEFAULT 1,
    r26 bit NOT NULL DEFAULT 1,
    r27 bit NOT NULL DEFAULT 1,
    r28 bit NOT NULL DEFAULT 1,
    r29 bit NOT NULL DEFAULT 1,
    r30 bit NOT NULL DEFAULT 1,
    r31 bit NOT NULL DEFAULT 1,
    r32 bit NOT NULL DEFAULT 1,
    r33 bit NOT NULL DEFAULT 1,
    r34 bit NOT NULL DEFAULT 1,
    r35 bit NOT NULL DEFAULT 1,
    r36 bit NOT NULL DEFAULT 1,
    r37 bit NOT NULL DEFAULT 1,
    r38 bit NOT NULL DEFAULT 1,
    r39 bit NOT NULL DEFAULT 1,
    r40 bit NOT NULL DEFAULT 1,
    r41 bit NOT NULL DEFAULT 1,
    r42 bit NOT NULL DEFAULT 1,
    r43 bit NOT NULL DEFAULT 1,
    t1 bit NOT NULL DEFAULT 1,
    t2 bit NOT NULL DEFAULT 1,
    t3 bit NOT NULL DEFAULT 1,
    t4 bit NOT NULL DEFAULT 1,
    t5 bit NOT NULL DEFAULT 1,
    t6 bit NOT NULL DEFAULT 1,
    t7 bit NOT NULL DEFAULT 1,
    t8 bit NOT NULL DEFAULT 1,
    t9 bit NOT NULL DEFAULT 1,
    t10 bit NOT NULL DEFAULT 1,
    t11 bit NOT NULL DEFAULT 1,
    t12 bit NOT NULL DEFAULT 1,
    t13 bit NOT NULL DEFAULT 1,
    t14 bit NOT NULL DEFAULT 1,
    t15 bit NOT NULL DEFAULT 1,
    t16 bit NOT NULL DEFAULT 1,
    t17 bit NOT NULL DEFAULT 1,
    t18 bit NOT NULL DEFAULT 1,
    t19 bit NOT NULL DEFAULT 1,
    t23 bit NOT NULL DEFAULT 1,
    t24 bit NOT NULL DEFAULT 1,
    t25 bit NOT NULL DEFAULT 1,
    t26 bit NOT NULL DEFAULT 1,
    t27 bit NOT NULL DEFAULT 1,
    t28 bit NOT NULL DEFAULT 1,
    t29 bit NOT NULL DEFAULT 1,
    t30 bit NOT NULL DEFAULT 1,
    t31 bit NOT NULL DEFAULT 1,
    t32 bit NOT NULL DEFAULT 1,
    t33 bit NOT NULL DEFAULT 1,
    t34 bit NOT NULL DEFAULT 1,
    t35 bit NOT NULL DEFAULT 1,
    t36 bit NOT NULL DEFAULT 1,
    t37 bit NOT NULL DEFAULT 1,
    t38 bit NOT NULL DEFAULT 1,
    t39 bit NOT NULL DEFAULT 1,
    t40 bit NOT NULL DEFAULT 1,
    t41 bit NOT NULL DEFAULT 1,
    t42 bit NOT NULL DEFAULT 1,
    t43 bit NOT NULL DEFAULT 1
)
GO
CREATE TABLE VisibilityS1 (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    dgDiplayindex int NULL,
    dgWidth int NULL,
    dgVisibility bit NULL,
    dgIndex int NULL,
    patternID nvarchar(max) NULL,
    dgHeadertext nvarchar(max) NULL
)
GO
CREATE TABLE VisibilityS2 (
    ID int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    dgDiplayindex int NULL,
    dgWidth int NULL,
    dgVisibility bit NULL,
    dgIndex int NULL,
    patternID nvarchar(max) NULL,
    dgHeadertext nvarchar(max) NULL
)
GO
CREATE PROCEDURE storagedetails_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID) AS RowNumber FROM StorageDetails WHERE PatternID = @patternid)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE storagecount_proc
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM StorageDetails WHERE PatternID = @patternid
END
GO
CREATE PROCEDURE storagecounter_proc
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    SELECT COUNT(*) FROM StorageDetails WHERE PatternID = @patternid
END
GO
CREATE PROCEDURE storagehistory_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID DESC) AS RowNumber FROM StorageActivity WHERE PatternID = @patternid)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE countstoragehistory_proc
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM StorageActivity WHERE PatternID = @patternid
END
GO
CREATE PROCEDURE storagehistorydataid_proc
    @filter nvarchar(max) OUTPUT,
    @PageSize int OUTPUT,
    @PageNum int OUTPUT,
    @patternid nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID DESC) AS RowNumber FROM StorageActivity WHERE PatternID = @patternid AND DataID = @filter)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE storagehistorycountdataid_proc
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT,
    @filter nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM StorageActivity WHERE PatternID = @patternid AND DataID = @filter
END
GO
CREATE PROCEDURE infowarning1updatedatainputid_proc
    @patternid nvarchar(max) OUTPUT,
    @Pagesize nvarchar(max) OUTPUT,
    @Pagenum nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID DESC) AS RowNumber FROM StorageActivity WHERE PatternID = @patternid)
    SELECT * FROM T WHERE RowNumber > (CAST(@Pagenum AS int) - 1) * CAST(@Pagesize AS int) AND RowNumber <= CAST(@Pagenum AS int) * CAST(@Pagesize AS int) ORDER BY RowNumber
END
GO
CREATE PROCEDURE storagehistoryinfodate1_proc
    @patternid nvarchar(max) OUTPUT,
    @activityID nvarchar(max) OUTPUT
AS
BEGIN
    SELECT * FROM StorageActivity WHERE PatternID = @patternid AND DataInputID = @activityID ORDER BY ID
END
GO
CREATE PROCEDURE storagedate_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID) AS RowNumber FROM StorageDetails WHERE PatternID = @patternid AND Date = @filter)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE storagehistorydate_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID DESC) AS RowNumber FROM StorageActivity WHERE PatternID = @patternid AND Date = @filter)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE storagedatefilters_proc
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM StorageDetails WHERE PatternID = @patternid AND Date = @filter
END
GO
CREATE PROCEDURE storagehistorydatefilters_proc
    @PageSize int OUTPUT,
    @patternid nvarchar(max) OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM StorageActivity WHERE PatternID = @patternid AND Date = @filter
END
GO
-- The first pattern's storage activities: IN, OUT and ORDER are the first three, as the forms compare them
INSERT INTO Activities1 (ID, Activity1, Activity2, Activity3) VALUES (1, 'IN', 'OUT', 'ORDER')
GO
INSERT INTO VisibilityS (ID) VALUES (1)
GO
