-- Birthday presents (Hotel/Birthday): the days a birthday present (T_OPTION, B_OPTION_TYPE "1")
-- is offered for (a member's birthday or pre-birthday falls within D_FROM..D_TO).
CREATE TABLE T_BIRTHDAY_TERM (
    N_OPTION_ID int NOT NULL,
    D_FROM datetime NOT NULL,
    D_TO datetime NOT NULL
)
GO
