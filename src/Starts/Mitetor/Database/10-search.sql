-- Masters of the detailed hotel search (HotelSearch / Search_Purple / Search_NewPlan condition lists):
-- room classes and room types that a plan (T_PLAN.N_ROOM_CLASS_ID, N_ROOM_TYPE_ID) belongs to.
CREATE TABLE M_ROOM_CLASS (
    N_ROOM_CLASS_ID int PRIMARY KEY,
    S_ROOM_CLASS_NAME nvarchar(50) NOT NULL
)
GO
CREATE TABLE M_ROOM_TYPE (
    N_ROOM_TYPE_ID int PRIMARY KEY,
    S_ROOM_TYPE_NAME nvarchar(50) NOT NULL
)
GO
