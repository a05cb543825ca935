-- Vacancy-notification mails (Common/Mail) and the post-stay questionnaire (Common/Welcome).
-- T_REQUEST_MAIL: one row per registered address (S_MAIL_TARGET 'U' = the member's PC address,
-- NULL = the mobile address); B_STOCK 1 = a room was free when last checked, B_STATE the request's state.
CREATE TABLE T_REQUEST_MAIL (
    N_REQUEST_MAIL_ID int IDENTITY(1,1) PRIMARY KEY,
    S_UNIQUE_ID nvarchar(40) NOT NULL,
    N_PLAN_ID int NOT NULL,
    D_REQUEST_DATE datetime NOT NULL,
    S_NAME nvarchar(100) NULL,
    S_EMAIL nvarchar(200) NOT NULL,
    S_PERSON nvarchar(10) NULL,
    S_MAIL_TARGET nvarchar(1) NULL,
    D_ENTRY_DATE datetime NOT NULL,
    D_LAST_TIME datetime NOT NULL,
    B_STOCK bit NOT NULL,
    B_STATE nvarchar(20) NOT NULL
)
GO
-- Mails sent for a request (written by the sender batch)
CREATE TABLE T_REQUEST_MAIL_HISTORY (
    N_REQUEST_MAIL_ID int NOT NULL,
    D_SEND_DATE datetime NOT NULL
)
GO
-- Questionnaires: S_ENQUETE_TYPE "A" = after the stay; S_ENQUETE_NOTE "必須" marks a required question
CREATE TABLE M_ENQUETE (
    N_ENQUETE_ID int PRIMARY KEY,
    S_ENQUETE_TYPE nvarchar(1) NOT NULL,
    S_ENQUETE_TEXT nvarchar(400) NOT NULL,
    S_ENQUETE_NOTE nvarchar(400) NULL,
    N_SORT int NULL
)
GO
-- Choices: S_INPUT_TYPE R radio / C check / other drop-down; S_FREE_TEXT_TYPE T text box / A text area
CREATE TABLE M_ENQUETE_CHOICE (
    N_ENQUETE_ID int NOT NULL,
    N_ENQUETE_CHOICE_ID int NOT NULL,
    S_CHOICE_TEXT nvarchar(200) NULL,
    S_INPUT_TYPE nvarchar(1) NULL,
    S_FREE_TEXT_TYPE nvarchar(1) NULL
)
GO
CREATE TABLE T_AFTER_ENQUETE (
    S_RESERVE_NO nvarchar(40) NOT NULL,
    N_ENQUETE_ID int NOT NULL,
    N_ENQUETE_CHOICE_ID int NULL,
    S_ANSWER_TEXT nvarchar(400) NULL,
    S_FREE_TEXT nvarchar(2000) NULL,
    D_ENTRY_DATE datetime NOT NULL
)
GO
