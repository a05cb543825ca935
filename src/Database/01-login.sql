-- User rights administration: users (login), system parameters and saved list formats.
-- The first user, Admin (password admin), is the manager who sets up the others.

CREATE TABLE pbSysUsers (
    UserNo int IDENTITY(1,1) PRIMARY KEY,
    UserID nvarchar(50) NOT NULL,
    Password nvarchar(50) NULL,
    UserGroup int NULL,
    CCID nvarchar(50) NULL,
    IsStopped bit NOT NULL DEFAULT 0,
    IsAllowRepeatLogin bit NOT NULL DEFAULT 0,
    IsManager bit NOT NULL DEFAULT 0
)
GO

INSERT INTO pbSysUsers (UserID, Password, UserGroup, CCID, IsStopped, IsAllowRepeatLogin, IsManager)
VALUES ('Admin', 'admin', 1, '', 0, 1, 1)
GO

CREATE TABLE pbSystemParam (
    ParamNo int PRIMARY KEY,
    ParamValue nvarchar(200) NULL
)
GO

CREATE TABLE pbReportFormat (
    FormatNo int IDENTITY(1,1) PRIMARY KEY,
    Title nvarchar(100) NOT NULL,
    FormatName nvarchar(100) NULL,
    Format ntext NULL
)
GO
