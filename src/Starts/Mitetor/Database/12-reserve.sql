-- Reservations, their nights, options and questionnaire answers; the options offered by a facility
-- (stay options and birthday presents) with their time slots and questions; facility perks, jobs
-- and the member blacklist that the reservation pages and TravelBusiness.Reserve read and write.
CREATE TABLE T_RESERVE (
    N_RESERVE_ID int IDENTITY(1,1) PRIMARY KEY,
    S_RESERVE_NO nvarchar(40) NOT NULL,
    N_FACILITY_ID int NOT NULL,
    N_PLAN_ID int NOT NULL,
    N_ROOM_ID int NULL,
    N_ROOM_NUM int NOT NULL,
    N_STAY_NUM int NOT NULL,
    N_MEN_NUM int NOT NULL,
    N_WOMEN_NUM int NOT NULL,
    B_CHILD_FLAG nvarchar(1) NULL,
    S_CHECKIN_DATE nvarchar(10) NOT NULL,
    S_CHECKIN_TIME nvarchar(20) NULL,
    S_ACCESS_TYPE nvarchar(1) NULL,
    S_UNIQUE_ID nvarchar(50) NOT NULL,
    S_LASTNAME nvarchar(50) NULL,
    S_FIRSTNAME nvarchar(50) NULL,
    S_LASTNAME_PRON nvarchar(50) NULL,
    S_FIRSTNAME_PRON nvarchar(50) NULL,
    S_TEL nvarchar(20) NULL,
    S_ZIP_CODE nvarchar(10) NULL,
    S_ADDRESS1 nvarchar(100) NULL,
    S_ADDRESS2 nvarchar(100) NULL,
    S_ADDRESS3 nvarchar(100) NULL,
    S_ADDRESS4 nvarchar(100) NULL,
    N_AGE int NULL,
    S_SEX nvarchar(1) NULL,
    S_JOB_ID nvarchar(10) NULL,
    S_EMAIL nvarchar(100) NULL,
    B_MOBILE_FLAG nvarchar(1) NULL,
    S_FREE_ANSWER1 nvarchar(400) NULL,
    S_FREE_ANSWER2 nvarchar(400) NULL,
    S_FREE_ANSWER3 nvarchar(400) NULL,
    S_FREE_ANSWER4 nvarchar(400) NULL,
    S_FREE_ANSWER5 nvarchar(400) NULL,
    S_COOKIE_ID nvarchar(100) NULL,
    B_DM_MAIL_FLAG nvarchar(1) NULL,
    B_DM_POSTAL_FLAG nvarchar(1) NULL,
    S_RESERVE_STATE nvarchar(1) NOT NULL,
    S_CANCEL_PRICE nvarchar(100) NULL,
    D_CANCELSTOP_DATE_TIME datetime NULL,
    D_ENTRY_DATE datetime NOT NULL,
    S_UPDATE_USER_ID nvarchar(50) NULL,
    S_UPDATE_USER_TYPE nvarchar(1) NULL,
    D_UPDATE_DATE datetime NULL
)
GO
CREATE TABLE T_RESERVE_DATE (
    S_RESERVE_NO nvarchar(40) NOT NULL,
    S_RESERVE_DATE nvarchar(10) NOT NULL,
    N_PLAN_STOCK_BASE_PRICE int NOT NULL,
    N_PLAN_STOCK_DISP_PRICE int NOT NULL
)
GO
CREATE TABLE T_RESERVE_OPTION (
    S_RESERVE_NO nvarchar(40) NOT NULL,
    S_RESERVE_DATE nvarchar(10) NOT NULL,
    B_OPTION_TYPE nvarchar(1) NOT NULL,
    N_OPTION_ID int NOT NULL,
    N_RESERVE_NUM int NOT NULL,
    N_DISP_PRICE int NOT NULL,
    S_RESERVATION_TIME nvarchar(100) NULL,
    S_SUB_QUESTION_ANSWER nvarchar(400) NULL,
    S_OTHERS_ANSWER nvarchar(400) NULL
)
GO
CREATE TABLE T_RESERVE_ENQUETE (
    S_RESERVE_NO nvarchar(40) NOT NULL,
    N_ENQUETE_ID int NOT NULL,
    N_ENQUETE_CHOICE_ID int NULL,
    S_ENQUETE_ANSWER_TEXT nvarchar(400) NULL,
    S_FREE_TEXT nvarchar(400) NULL
)
GO
-- B_OPTION_TYPE "0" stay option, "1" birthday present; S_COUNT_TYPE "0" per person, "1" one, "2" by count;
-- N_STOCK_NUM per night (0 = unlimited); B_SALE_STATE "2" = in preparation
CREATE TABLE T_OPTION (
    N_OPTION_ID int IDENTITY(1,1) PRIMARY KEY,
    N_FACILITY_ID int NOT NULL,
    S_OPTION_NAME nvarchar(100) NOT NULL,
    S_OPTION_DESCRIPTION nvarchar(1000) NULL,
    S_OPTION_DETAIL nvarchar(1000) NULL,
    B_OPTION_TYPE nvarchar(1) NOT NULL,
    N_BASE_PRICE int NOT NULL,
    N_DISP_PRICE int NOT NULL,
    N_STOCK_NUM int NOT NULL,
    B_SALE_STATE nvarchar(1) NOT NULL,
    B_PRERESERVE_FLAG nvarchar(1) NOT NULL,
    S_PRICE_UNIT nvarchar(20) NULL,
    S_COUNT_TYPE nvarchar(1) NOT NULL,
    B_TIME_FLAG nvarchar(1) NOT NULL,
    S_OPTION_TIME nvarchar(100) NULL,
    N_USER_MIN_NUM int NOT NULL,
    N_USER_MAX_NUM int NOT NULL,
    S_SUB_QUESTION_TEXT nvarchar(400) NULL,
    B_DISP_SUB_QUESTION nvarchar(1) NOT NULL
)
GO
CREATE TABLE T_OPTION_TIME (
    N_OPTION_ID int NOT NULL,
    N_OPTION_TIME_ID int NOT NULL,
    S_OPTION_TIME_TEXT nvarchar(100) NOT NULL,
    B_DISP_FLAG nvarchar(1) NOT NULL
)
GO
CREATE TABLE T_OPTION_SUB_QUESTION (
    N_OPTION_ID int NOT NULL,
    N_SUB_QUESTION_ID int NOT NULL,
    S_SUB_QUESTION_TEXT nvarchar(200) NOT NULL,
    B_DISP_FLAG nvarchar(1) NOT NULL
)
GO
CREATE TABLE T_OPTION_OTHERS_QUESTION (
    N_OPTION_ID int NOT NULL,
    N_OTHERS_QUESTION_ID int NOT NULL,
    S_OTHERS_QUESTION_TEXT nvarchar(200) NOT NULL,
    B_DISP_FLAG nvarchar(1) NOT NULL
)
GO
CREATE TABLE T_HAPPY (
    N_HAPPY_ID int IDENTITY(1,1) PRIMARY KEY,
    N_FACILITY_ID int NOT NULL,
    S_HAPPY_PRICE_NAME nvarchar(100) NOT NULL,
    S_HAPPY_PRICE_DETAIL nvarchar(1000) NULL,
    S_HAPPY_PRICE_ATTENTION nvarchar(1000) NULL
)
GO
CREATE TABLE M_JOB (
    S_JOB_ID nvarchar(10) NOT NULL PRIMARY KEY,
    S_JOB_NAME nvarchar(50) NOT NULL
)
GO
-- S_STATE "1" = 利用停止
CREATE TABLE T_BLACKLIST (
    S_UNIQUE_ID nvarchar(50) NOT NULL PRIMARY KEY,
    S_STATE nvarchar(1) NOT NULL
)
GO
-- The plan's and facility's columns that the reservation pages read (Plan.GetDetail, Facility.GetDetail):
-- the plan's room, check-in/out times, questions to the guest and notes; the facility's taxes
-- ("0"/"1"), parking and perk text.
ALTER TABLE T_PLAN ADD N_ROOM_ID int NULL
GO
ALTER TABLE T_PLAN ADD S_CHECKIN_FROM nvarchar(5) NULL
GO
ALTER TABLE T_PLAN ADD S_CHECKIN_TO nvarchar(5) NULL
GO
ALTER TABLE T_PLAN ADD S_CHECKOUT nvarchar(5) NULL
GO
ALTER TABLE T_PLAN ADD S_ATTENTION nvarchar(2000) NULL
GO
ALTER TABLE T_PLAN ADD S_FREE_QUESTION1 nvarchar(200) NULL
GO
ALTER TABLE T_PLAN ADD S_FREE_QUESTION2 nvarchar(200) NULL
GO
ALTER TABLE T_PLAN ADD S_FREE_QUESTION3 nvarchar(200) NULL
GO
ALTER TABLE T_PLAN ADD S_FREE_QUESTION4 nvarchar(200) NULL
GO
ALTER TABLE T_PLAN ADD S_FREE_QUESTION5 nvarchar(200) NULL
GO
ALTER TABLE M_FACILITY ADD B_HOTEL_TAX nvarchar(1) NULL
GO
ALTER TABLE M_FACILITY ADD B_ONSEN_TAX nvarchar(1) NULL
GO
ALTER TABLE M_FACILITY ADD S_PARKING nvarchar(500) NULL
GO
ALTER TABLE M_FACILITY ADD S_SERVICE_TEXT nvarchar(1000) NULL
GO
