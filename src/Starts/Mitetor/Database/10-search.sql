-- Search pages and the weekly booking calendar (Common/Search, Common/Calendar/Rsvlist).
-- T_STOCK: one row per plan, night and person count (N_LODGING_NUM): rooms left (N_STOCK, 0 = full)
-- and the night's price for that person count. No row = not on sale that night.
CREATE TABLE T_STOCK (
    N_PLAN_ID int NOT NULL,
    D_DATE datetime NOT NULL,
    N_LODGING_NUM int NOT NULL,
    N_STOCK int NOT NULL,
    N_BASE_PRICE int NOT NULL,
    N_DISP_PRICE int NOT NULL
)
GO
-- Keywords of a limited (purple) plan shown on PlanDetail (UI_Free.GetWagamamaKeyword)
CREATE TABLE T_PLAN_WAGAMAMA (
    N_PLAN_ID int PRIMARY KEY,
    S_WAGAMAMA_KEYWORD nvarchar(400) NOT NULL
)
GO
-- Public holidays (Misc.GetHolidayList): the calendars colour them like Sundays
CREATE TABLE M_HOLIDAY (
    D_HOLIDAY datetime NOT NULL,
    S_HOLIDAY_NAME nvarchar(50) NULL
)
GO
