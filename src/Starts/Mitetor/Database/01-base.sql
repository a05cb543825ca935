-- Site schema, base: areas, facilities, plans and their masters, plan pages' scenes, facility
-- institutions, rankings, view log, system setup. Later files (10-... to 13-...) add the
-- tables of the search, mail, reservation and birthday pages.
-- Codes: N_SITE_CATEGORY 1 hotel / 2 onsen / 3 resort (S_ADMIN_CATEGORY H / O / R);
-- N_PLAN_CATEGORY_ID 0 8800 / 3 single / 4 girls / 5 limited (purple); B_PUBLISH 1 = published.
CREATE TABLE M_PREFECTURE (
    N_PREFECTURE_ID int PRIMARY KEY,
    S_PREFECTURE_NAME nvarchar(20) NOT NULL
)
GO
CREATE TABLE M_AREA (
    N_AREA_ID int PRIMARY KEY,
    N_PREFECTURE_ID int NOT NULL,
    S_AREA_NAME nvarchar(50) NOT NULL
)
GO
CREATE TABLE M_FACILITY (
    N_FACILITY_ID int PRIMARY KEY,
    S_FACILITY_NAME nvarchar(100) NOT NULL,
    N_AREA_ID int NOT NULL,
    N_SITE_CATEGORY int NOT NULL,
    S_ADMIN_CATEGORY nvarchar(1) NOT NULL,
    S_FACILITY_SUB_TITLE nvarchar(200) NULL,
    S_FACILITY_INTRODUCTION nvarchar(2000) NULL,
    S_FACILITY_NOTE nvarchar(1000) NULL,
    S_ADDRESS nvarchar(200) NULL,
    S_TEL nvarchar(20) NULL,
    S_TRAFFIC nvarchar(500) NULL,
    S_CHECKIN_TIME nvarchar(10) NULL,
    S_CHECKOUT_TIME nvarchar(10) NULL,
    S_ATTENTION nvarchar(2000) NULL,
    S_CANCEL_ATTENTION nvarchar(2000) NULL,
    B_PUBLISH bit NOT NULL
)
GO
CREATE TABLE RLT_FACILITY_PLAN_CATEGORY (
    N_FACILITY_ID int NOT NULL,
    N_PLAN_CATEGORY_ID int NOT NULL
)
GO
CREATE TABLE M_PLAN_TYPE (
    N_PLAN_TYPE_ID int PRIMARY KEY,
    S_PLAN_TYPE_NAME nvarchar(50) NOT NULL
)
GO
CREATE TABLE M_ROOM_CLASS (
    N_ROOM_CLASS_ID int PRIMARY KEY,
    S_ROOM_CLASS_NAME nvarchar(50) NOT NULL
)
GO
CREATE TABLE M_ROOM_TYPE (
    N_ROOM_TYPE_ID int PRIMARY KEY,
    N_ROOM_CLASS_ID int NOT NULL,
    S_ROOM_TYPE_NAME nvarchar(50) NOT NULL
)
GO
CREATE TABLE T_PLAN (
    N_PLAN_ID int PRIMARY KEY,
    N_FACILITY_ID int NOT NULL,
    N_PLAN_CATEGORY_ID int NOT NULL,
    S_PLAN_NAME nvarchar(200) NOT NULL,
    S_PLAN_MAIN nvarchar(2000) NULL,
    S_PLAN_DETAIL nvarchar(2000) NULL,
    N_PLAN_TYPE_ID int NOT NULL,
    N_ROOM_TYPE_ID int NOT NULL,
    S_ROOM_NAME nvarchar(100) NULL,
    N_PLAN_GRADE int NULL,
    N_LODGING_MIN_NUMBER int NOT NULL,
    N_LODGING_MAX_NUMBER int NOT NULL,
    N_NORMAL_PRICE int NOT NULL,
    N_BASE_PRICE int NOT NULL,
    N_DISP_PRICE int NOT NULL,
    N_LIQUIDATION_DATE int NULL,
    S_LIQUIDATION_TIME nvarchar(4) NULL,
    N_SORT int NULL,
    D_ENTRY_DATE datetime NULL,
    B_PUBLISH bit NOT NULL
)
GO
CREATE TABLE T_PLAN_SCENE (
    N_SCENE_ID int IDENTITY(1,1) PRIMARY KEY,
    N_FACILITY_ID int NOT NULL,
    N_PLAN_CATEGORY_ID int NOT NULL,
    S_HAPPY_TITLE nvarchar(200) NULL,
    S_HAPPY_TEXT nvarchar(2000) NULL,
    S_IMAGE nvarchar(200) NULL,
    N_SORT int NULL,
    B_PUBLISH bit NOT NULL
)
GO
-- S_KIND "1" healing / "2" restaurant / "3" other
CREATE TABLE T_INSTITUTION (
    N_INSTITUTION_ID int IDENTITY(1,1) PRIMARY KEY,
    N_FACILITY_ID int NOT NULL,
    S_KIND nvarchar(1) NOT NULL,
    S_INSTITUTION_NAME nvarchar(200) NOT NULL,
    S_INSTITUTION_DETAIL nvarchar(2000) NULL,
    S_IMAGE nvarchar(200) NULL,
    N_SORT int NULL,
    B_PUBLISH bit NOT NULL
)
GO
CREATE TABLE T_RANKING (
    N_SITE_CATEGORY int NOT NULL,
    N_RANK int NOT NULL,
    N_FACILITY_ID int NOT NULL
)
GO
CREATE TABLE T_FACILITY_VIEW_LOG (
    N_VIEW_LOG_ID int IDENTITY(1,1) PRIMARY KEY,
    N_FACILITY_ID int NOT NULL,
    D_VIEW_DATE datetime NOT NULL,
    B_PREVIEW bit NOT NULL
)
GO
-- N_OZ_DATE: hours added to the clock for the site's business date (no row = 0)
CREATE TABLE M_SYSTEM_SETUP (
    N_OZ_DATE int NOT NULL
)
GO
