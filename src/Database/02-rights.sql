-- User rights administration: tables and procedures of the record lists, the user rights
-- (the five result sets read by clsUserRight.FillUserRight), roles, employees, licensed hosts,
-- the user diary and the saved list criteria. Applied after 01-login.sql.

CREATE TABLE pbUserGroup (
    GroupNo int IDENTITY(1,1) PRIMARY KEY,
    GroupName nvarchar(50) NOT NULL
)
GO

-- Admin's user group (UserGroup 1 in 01-login.sql).
INSERT INTO pbUserGroup (GroupName) VALUES (N'系统管理')
GO

CREATE TABLE pbDepartment (
    DepartmentNo int IDENTITY(1,1) PRIMARY KEY,
    DepartmentID nvarchar(20) NULL,
    DepartmentName nvarchar(50) NOT NULL
)
GO

CREATE TABLE pbAcademicRecords (
    TypeNo int IDENTITY(1,1) PRIMARY KEY,
    TypeName nvarchar(50) NOT NULL
)
GO

CREATE TABLE pbDutyType (
    TypeNo int IDENTITY(1,1) PRIMARY KEY,
    TypeName nvarchar(50) NOT NULL
)
GO

CREATE TABLE pbDuty (
    DutyNo int IDENTITY(1,1) PRIMARY KEY,
    DutyName nvarchar(50) NOT NULL,
    TypeNo int NULL
)
GO

CREATE TABLE pbEmployee (
    EmpNo int IDENTITY(1,1) PRIMARY KEY,
    EmpID nvarchar(20) NOT NULL,
    EmpName nvarchar(50) NOT NULL,
    Sex nvarchar(10) NULL,
    EmpPhoto image NULL,
    [ID] nvarchar(30) NULL,
    BirthDate datetime NULL,
    HiredDate datetime NULL,
    Address nvarchar(200) NULL,
    Email nvarchar(100) NULL,
    PostalCode nvarchar(20) NULL,
    HomePhone nvarchar(50) NULL,
    WorkPhone nvarchar(50) NULL,
    EmergencyContactName nvarchar(50) NULL,
    EmergencyContactPhone nvarchar(50) NULL,
    IsMarried bit NOT NULL DEFAULT 0,
    SpouseName nvarchar(50) NULL,
    DepartmentNo int NULL,
    AcademicRecords int NULL,
    DutyNo int NULL,
    SalaryBank nvarchar(100) NULL,
    SalaryAccount nvarchar(50) NULL,
    Remark nvarchar(500) NULL,
    bFired bit NOT NULL DEFAULT 0
)
GO

CREATE TABLE pbCity (
    CityNo int IDENTITY(1,1) PRIMARY KEY,
    CityName nvarchar(50) NOT NULL
)
GO

CREATE TABLE pbArea (
    AreaNo int IDENTITY(1,1) PRIMARY KEY,
    AreaName nvarchar(50) NOT NULL,
    CityNo int NOT NULL DEFAULT 0
)
GO

CREATE TABLE pbNoteType (
    TypeNo int IDENTITY(1,1) PRIMARY KEY,
    TypeName nvarchar(50) NOT NULL
)
GO

CREATE TABLE pbRole (
    RoleNo int IDENTITY(1,1) PRIMARY KEY,
    RoleID nvarchar(20) NOT NULL,
    RoleName nvarchar(50) NOT NULL,
    Remark nvarchar(200) NULL,
    IsStopped bit NOT NULL DEFAULT 0
)
GO

CREATE TABLE pbRoleDetail (
    DetailNo int IDENTITY(1,1) PRIMARY KEY,
    RoleNo int NOT NULL,
    EntryNo int NOT NULL DEFAULT 0,
    NoteTypeNo int NOT NULL,
    CityNo int NOT NULL DEFAULT 0
)
GO

CREATE TABLE pbUserRight (
    UserNo int NOT NULL PRIMARY KEY,
    IsLimitLoginHost bit NOT NULL DEFAULT 0,
    IsRelativeToEmp bit NOT NULL DEFAULT 0,
    EmpNo int NOT NULL DEFAULT 0,
    IsRelativeToEvaluateEmp bit NOT NULL DEFAULT 0,
    EvaluateEmpNo int NOT NULL DEFAULT 0,
    PartType int NOT NULL DEFAULT 0,
    IsRelativeToOrganize bit NOT NULL DEFAULT 0,
    IsRelativeToCity bit NOT NULL DEFAULT 0,
    IsRelativeToSaleArea bit NOT NULL DEFAULT 0,
    UserRight varbinary(max) NULL,
    LoginDateTime varbinary(max) NULL,
    EditReceiptRight int NOT NULL DEFAULT 0
)
GO

CREATE TABLE pbUserRelativeToEmp (
    DetailNo int IDENTITY(1,1) PRIMARY KEY,
    UserNo int NOT NULL,
    EntryNo int NOT NULL,
    EmpNo int NOT NULL
)
GO

CREATE TABLE pbUserLoginHost (
    DetailNo int IDENTITY(1,1) PRIMARY KEY,
    UserNo int NOT NULL,
    EntryNo int NOT NULL,
    HostName nvarchar(50) NOT NULL
)
GO

CREATE TABLE pbUserRelativeToCity (
    DetailNo int IDENTITY(1,1) PRIMARY KEY,
    UserNo int NOT NULL,
    EntryNo int NOT NULL,
    CityNo int NOT NULL
)
GO

CREATE TABLE pbUserRelativeToSaleArea (
    DetailNo int IDENTITY(1,1) PRIMARY KEY,
    UserNo int NOT NULL,
    EntryNo int NOT NULL,
    CityNo int NOT NULL,
    AreaNo int NOT NULL
)
GO

CREATE TABLE pbAssignHost (
    EntryNo int NOT NULL PRIMARY KEY,
    ColName1 nvarchar(200) NULL,
    ColName2 nvarchar(200) NULL,
    LatestLoginTime datetime NULL
)
GO

CREATE TABLE pbUserDaily (
    DailyNo int IDENTITY(1,1) PRIMARY KEY,
    UserNo int NOT NULL,
    SystemNo int NOT NULL,
    FunctionName nvarchar(100) NULL,
    RegisterName nvarchar(100) NULL,
    Action nvarchar(100) NULL,
    OperateTime datetime NOT NULL,
    Remark nvarchar(500) NULL
)
GO

CREATE TABLE pbNewReportCriteria (
    Title nvarchar(100) NOT NULL,
    UserNo int NOT NULL,
    Criteria image NULL
)
GO

CREATE PROCEDURE spcr_SavepbUserRelativeToEmp
    @DetailNo int OUTPUT,
    @UserNo int,
    @EntryNo int,
    @EmpNo int
AS
BEGIN
    IF @DetailNo > 0
    BEGIN
        UPDATE pbUserRelativeToEmp SET UserNo = @UserNo, EntryNo = @EntryNo, EmpNo = @EmpNo WHERE DetailNo = @DetailNo
    END
    ELSE
    BEGIN
        INSERT INTO pbUserRelativeToEmp (UserNo, EntryNo, EmpNo) VALUES (@UserNo, @EntryNo, @EmpNo)
        SET @DetailNo = SCOPE_IDENTITY()
    END
END
GO

CREATE PROCEDURE spcr_SavepbUserLoginHost
    @DetailNo int OUTPUT,
    @UserNo int,
    @EntryNo int,
    @HostName nvarchar(50)
AS
BEGIN
    IF @DetailNo > 0
    BEGIN
        UPDATE pbUserLoginHost SET UserNo = @UserNo, EntryNo = @EntryNo, HostName = @HostName WHERE DetailNo = @DetailNo
    END
    ELSE
    BEGIN
        INSERT INTO pbUserLoginHost (UserNo, EntryNo, HostName) VALUES (@UserNo, @EntryNo, @HostName)
        SET @DetailNo = SCOPE_IDENTITY()
    END
END
GO

CREATE PROCEDURE spcr_SavepbUserRelativeToCity
    @DetailNo int OUTPUT,
    @UserNo int,
    @EntryNo int,
    @CityNo int
AS
BEGIN
    IF @DetailNo > 0
    BEGIN
        UPDATE pbUserRelativeToCity SET UserNo = @UserNo, EntryNo = @EntryNo, CityNo = @CityNo WHERE DetailNo = @DetailNo
    END
    ELSE
    BEGIN
        INSERT INTO pbUserRelativeToCity (UserNo, EntryNo, CityNo) VALUES (@UserNo, @EntryNo, @CityNo)
        SET @DetailNo = SCOPE_IDENTITY()
    END
END
GO

CREATE PROCEDURE spcr_SavepbUserRelativeToSaleArea
    @DetailNo int OUTPUT,
    @UserNo int,
    @EntryNo int,
    @CityNo int,
    @AreaNo int
AS
BEGIN
    IF @DetailNo > 0
    BEGIN
        UPDATE pbUserRelativeToSaleArea SET UserNo = @UserNo, EntryNo = @EntryNo, CityNo = @CityNo, AreaNo = @AreaNo WHERE DetailNo = @DetailNo
    END
    ELSE
    BEGIN
        INSERT INTO pbUserRelativeToSaleArea (UserNo, EntryNo, CityNo, AreaNo) VALUES (@UserNo, @EntryNo, @CityNo, @AreaNo)
        SET @DetailNo = SCOPE_IDENTITY()
    END
END
GO

CREATE PROCEDURE spcr_SavepbRoleDetail
    @DetailNo int OUTPUT,
    @RoleNo int,
    @EntryNo int,
    @NoteTypeNo int,
    @CityNo int
AS
BEGIN
    IF @DetailNo > 0
    BEGIN
        UPDATE pbRoleDetail SET RoleNo = @RoleNo, EntryNo = @EntryNo, NoteTypeNo = @NoteTypeNo, CityNo = @CityNo WHERE DetailNo = @DetailNo
    END
    ELSE
    BEGIN
        INSERT INTO pbRoleDetail (RoleNo, EntryNo, NoteTypeNo, CityNo) VALUES (@RoleNo, @EntryNo, @NoteTypeNo, @CityNo)
        SET @DetailNo = SCOPE_IDENTITY()
    END
END
GO

-- The role details, the city grids and the sale-area grid pick from these lists, which no
-- screen of this program maintains.
INSERT INTO pbNoteType (TypeName) VALUES (N'订单')
GO
INSERT INTO pbNoteType (TypeName) VALUES (N'合同')
GO
INSERT INTO pbCity (CityName) VALUES (N'北京')
GO
INSERT INTO pbCity (CityName) VALUES (N'上海')
GO
INSERT INTO pbArea (AreaName, CityNo) VALUES (N'海淀', 1)
GO
INSERT INTO pbArea (AreaName, CityNo) VALUES (N'浦东', 2)
GO

-- Usage checks before a delete (ComFun.RecordIsUsed): the count of rows that refer to the record.
CREATE PROCEDURE sppb_UserIsUsed
    @RecNo int
AS
BEGIN
    SELECT COUNT(*) FROM pbUserDaily WHERE UserNo = @RecNo
END
GO

CREATE PROCEDURE sppb_RoleIsUsed
    @RecNo int
AS
BEGIN
    SELECT 0
END
GO
