-- Logs of the contacts & storage manager: the mail sent from DataActivity1 (table SentEmail, 02-contacts.sql)
-- as SentEmail lists it, and the login/logout log as TimeFrame lists it.
-- USER and ADMIN see only their own mail (user* procedures), other levels all (admin* procedures).
-- Every procedure parameter is OUTPUT because the forms send them all as InputOutput.
-- Paging procedures return one page (RowNumber is the row's place); count procedures return the last page number.
-- Multiple-filter procedures: a NULL parameter is no filter; texts match anywhere in the value.

CREATE PROCEDURE useremail_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @databaseusername nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY Date DESC, Time DESC, ID DESC) AS RowNumber FROM SentEmail WHERE DataBaseUsername = @databaseusername)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE adminemail_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY Date DESC, Time DESC, ID DESC) AS RowNumber FROM SentEmail WHERE 1 = 1)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE usercountemail_proc
    @PageSize int OUTPUT,
    @databaseusername nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM SentEmail WHERE DataBaseUsername = @databaseusername
END
GO
CREATE PROCEDURE admincountemail_proc
    @PageSize int OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM SentEmail WHERE 1 = 1
END
GO
CREATE PROCEDURE userdateemail_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @filter date OUTPUT,
    @databaseusername nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY Date DESC, Time DESC, ID DESC) AS RowNumber FROM SentEmail WHERE DataBaseUsername = @databaseusername AND Date = @filter)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE admindateemail_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY Date DESC, Time DESC, ID DESC) AS RowNumber FROM SentEmail WHERE Date = @filter)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE usercountdateemail_proc
    @PageSize int OUTPUT,
    @databaseusername nvarchar(max) OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM SentEmail WHERE DataBaseUsername = @databaseusername AND Date = @filter
END
GO
CREATE PROCEDURE admincountdateemail_proc
    @PageSize int OUTPUT,
    @filter date OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM SentEmail WHERE Date = @filter
END
GO
CREATE PROCEDURE usersentemailfilter_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @filter nvarchar(max) OUTPUT,
    @databaseusername nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY Date DESC, Time DESC, ID DESC) AS RowNumber FROM SentEmail WHERE DataBaseUsername = @databaseusername AND (EmailFrom LIKE '%' + @filter + '%' OR EmailTo LIKE '%' + @filter + '%' OR Username LIKE '%' + @filter + '%' OR FirstName LIKE '%' + @filter + '%' OR LastName LIKE '%' + @filter + '%' OR Subject LIKE '%' + @filter + '%' OR Message LIKE '%' + @filter + '%' OR Company LIKE '%' + @filter + '%' OR Department LIKE '%' + @filter + '%' OR Office LIKE '%' + @filter + '%' OR Pattern LIKE '%' + @filter + '%' OR DataBaseUsername LIKE '%' + @filter + '%'))
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE adminsentemailfilter_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT,
    @filter nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY Date DESC, Time DESC, ID DESC) AS RowNumber FROM SentEmail WHERE (EmailFrom LIKE '%' + @filter + '%' OR EmailTo LIKE '%' + @filter + '%' OR Username LIKE '%' + @filter + '%' OR FirstName LIKE '%' + @filter + '%' OR LastName LIKE '%' + @filter + '%' OR Subject LIKE '%' + @filter + '%' OR Message LIKE '%' + @filter + '%' OR Company LIKE '%' + @filter + '%' OR Department LIKE '%' + @filter + '%' OR Office LIKE '%' + @filter + '%' OR Pattern LIKE '%' + @filter + '%' OR DataBaseUsername LIKE '%' + @filter + '%'))
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE usercountsentemailfilter_proc
    @PageSize int OUTPUT,
    @databaseusername nvarchar(max) OUTPUT,
    @filter nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM SentEmail WHERE DataBaseUsername = @databaseusername AND (EmailFrom LIKE '%' + @filter + '%' OR EmailTo LIKE '%' + @filter + '%' OR Username LIKE '%' + @filter + '%' OR FirstName LIKE '%' + @filter + '%' OR LastName LIKE '%' + @filter + '%' OR Subject LIKE '%' + @filter + '%' OR Message LIKE '%' + @filter + '%' OR Company LIKE '%' + @filter + '%' OR Department LIKE '%' + @filter + '%' OR Office LIKE '%' + @filter + '%' OR Pattern LIKE '%' + @filter + '%' OR DataBaseUsername LIKE '%' + @filter + '%')
END
GO
CREATE PROCEDURE admincountsentemailfilter_proc
    @PageSize int OUTPUT,
    @filter nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM SentEmail WHERE (EmailFrom LIKE '%' + @filter + '%' OR EmailTo LIKE '%' + @filter + '%' OR Username LIKE '%' + @filter + '%' OR FirstName LIKE '%' + @filter + '%' OR LastName LIKE '%' + @filter + '%' OR Subject LIKE '%' + @filter + '%' OR Message LIKE '%' + @filter + '%' OR Company LIKE '%' + @filter + '%' OR Department LIKE '%' + @filter + '%' OR Office LIKE '%' + @filter + '%' OR Pattern LIKE '%' + @filter + '%' OR DataBaseUsername LIKE '%' + @filter + '%')
END
GO
CREATE PROCEDURE usermultiplefilter_proc
    @PageSize int OUTPUT,
    @PageNum int OUTPUT,
    @datefrom date OUTPUT,
    @dateto date OUTPUT,
    @timefrom time OUTPUT,
    @timeto time OUTPUT,
    @databaseusername nvarchar(max) OUTPUT,
    @emailfrom nvarchar(max) OUTPUT,
    @emailto nvarchar(max) OUTPUT,
    @username nvarchar(max) OUTPUT,
    @firstname nvarchar(max) OUTPUT,
    @lastname nvarchar(max) OUTPUT,
    @subject nvarchar(max) OUTPUT,
    @message nvarchar(max) OUTPUT,
    @company nvarchar(max) OUTPUT,
    @department nvarchar(max) OUTPUT,
    @office nvarchar(max) OUTPUT,
    @pattern nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY Date DESC, Time DESC, ID DESC) AS RowNumber FROM SentEmail WHERE DataBaseUsername = @databaseusername
        AND (@datefrom IS NULL OR Date >= @datefrom)
        AND (@dateto IS NULL OR Date <= @dateto)
        AND (@timefrom IS NULL OR Time >= @timefrom)
        AND (@timeto IS NULL OR Time <= @timeto)
        AND (@emailfrom IS NULL OR EmailFrom LIKE '%' + @emailfrom + '%')
        AND (@emailto IS NULL OR EmailTo LIKE '%' + @emailto + '%')
        AND (@username IS NULL OR Username LIKE '%' + @username + '%')
        AND (@firstname IS NULL OR FirstName LIKE '%' + @firstname + '%')
        AND (@lastname IS NULL OR LastName LIKE '%' + @lastname + '%')
        AND (@subject IS NULL OR Subject LIKE '%' + @subject + '%')
        AND (@message IS NULL OR Message LIKE '%' + @message + '%')
        AND (@company IS NULL OR Company LIKE '%' + @company + '%')
        AND (@department IS NULL OR Department LIKE '%' + @department + '%')
        AND (@office IS NULL OR Office LIKE '%' + @office + '%')
        AND (@pattern IS NULL OR Pattern LIKE '%' + @pattern + '%'))
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE adminmultiplefilter_proc
    @PageSize int OUTPUT,
    @PageNum int OUTPUT,
    @datefrom date OUTPUT,
    @dateto date OUTPUT,
    @timefrom time OUTPUT,
    @timeto time OUTPUT,
    @databaseusername nvarchar(max) OUTPUT,
    @emailfrom nvarchar(max) OUTPUT,
    @emailto nvarchar(max) OUTPUT,
    @username nvarchar(max) OUTPUT,
    @firstname nvarchar(max) OUTPUT,
    @lastname nvarchar(max) OUTPUT,
    @subject nvarchar(max) OUTPUT,
    @message nvarchar(max) OUTPUT,
    @company nvarchar(max) OUTPUT,
    @department nvarchar(max) OUTPUT,
    @office nvarchar(max) OUTPUT,
    @pattern nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY Date DESC, Time DESC, ID DESC) AS RowNumber FROM SentEmail WHERE (@databaseusername IS NULL OR DataBaseUsername LIKE '%' + @databaseusername + '%')
        AND (@datefrom IS NULL OR Date >= @datefrom)
        AND (@dateto IS NULL OR Date <= @dateto)
        AND (@timefrom IS NULL OR Time >= @timefrom)
        AND (@timeto IS NULL OR Time <= @timeto)
        AND (@emailfrom IS NULL OR EmailFrom LIKE '%' + @emailfrom + '%')
        AND (@emailto IS NULL OR EmailTo LIKE '%' + @emailto + '%')
        AND (@username IS NULL OR Username LIKE '%' + @username + '%')
        AND (@firstname IS NULL OR FirstName LIKE '%' + @firstname + '%')
        AND (@lastname IS NULL OR LastName LIKE '%' + @lastname + '%')
        AND (@subject IS NULL OR Subject LIKE '%' + @subject + '%')
        AND (@message IS NULL OR Message LIKE '%' + @message + '%')
        AND (@company IS NULL OR Company LIKE '%' + @company + '%')
        AND (@department IS NULL OR Department LIKE '%' + @department + '%')
        AND (@office IS NULL OR Office LIKE '%' + @office + '%')
        AND (@pattern IS NULL OR Pattern LIKE '%' + @pattern + '%'))
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE usercountmultiplefilter_proc
    @PageSize int OUTPUT,
    @PageNum int OUTPUT,
    @datefrom date OUTPUT,
    @dateto date OUTPUT,
    @timefrom time OUTPUT,
    @timeto time OUTPUT,
    @databaseusername nvarchar(max) OUTPUT,
    @emailfrom nvarchar(max) OUTPUT,
    @emailto nvarchar(max) OUTPUT,
    @username nvarchar(max) OUTPUT,
    @firstname nvarchar(max) OUTPUT,
    @lastname nvarchar(max) OUTPUT,
    @subject nvarchar(max) OUTPUT,
    @message nvarchar(max) OUTPUT,
    @company nvarchar(max) OUTPUT,
    @department nvarchar(max) OUTPUT,
    @office nvarchar(max) OUTPUT,
    @pattern nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM SentEmail WHERE DataBaseUsername = @databaseusername
        AND (@datefrom IS NULL OR Date >= @datefrom)
        AND (@dateto IS NULL OR Date <= @dateto)
        AND (@timefrom IS NULL OR Time >= @timefrom)
        AND (@timeto IS NULL OR Time <= @timeto)
        AND (@emailfrom IS NULL OR EmailFrom LIKE '%' + @emailfrom + '%')
        AND (@emailto IS NULL OR EmailTo LIKE '%' + @emailto + '%')
        AND (@username IS NULL OR Username LIKE '%' + @username + '%')
        AND (@firstname IS NULL OR FirstName LIKE '%' + @firstname + '%')
        AND (@lastname IS NULL OR LastName LIKE '%' + @lastname + '%')
        AND (@subject IS NULL OR Subject LIKE '%' + @subject + '%')
        AND (@message IS NULL OR Message LIKE '%' + @message + '%')
        AND (@company IS NULL OR Company LIKE '%' + @company + '%')
        AND (@department IS NULL OR Department LIKE '%' + @department + '%')
        AND (@office IS NULL OR Office LIKE '%' + @office + '%')
        AND (@pattern IS NULL OR Pattern LIKE '%' + @pattern + '%')
END
GO
CREATE PROCEDURE admincountmultiplefilter_proc
    @PageSize int OUTPUT,
    @PageNum int OUTPUT,
    @datefrom date OUTPUT,
    @dateto date OUTPUT,
    @timefrom time OUTPUT,
    @timeto time OUTPUT,
    @databaseusername nvarchar(max) OUTPUT,
    @emailfrom nvarchar(max) OUTPUT,
    @emailto nvarchar(max) OUTPUT,
    @username nvarchar(max) OUTPUT,
    @firstname nvarchar(max) OUTPUT,
    @lastname nvarchar(max) OUTPUT,
    @subject nvarchar(max) OUTPUT,
    @message nvarchar(max) OUTPUT,
    @company nvarchar(max) OUTPUT,
    @department nvarchar(max) OUTPUT,
    @office nvarchar(max) OUTPUT,
    @pattern nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM SentEmail WHERE (@databaseusername IS NULL OR DataBaseUsername LIKE '%' + @databaseusername + '%')
        AND (@datefrom IS NULL OR Date >= @datefrom)
        AND (@dateto IS NULL OR Date <= @dateto)
        AND (@timefrom IS NULL OR Time >= @timefrom)
        AND (@timeto IS NULL OR Time <= @timeto)
        AND (@emailfrom IS NULL OR EmailFrom LIKE '%' + @emailfrom + '%')
        AND (@emailto IS NULL OR EmailTo LIKE '%' + @emailto + '%')
        AND (@username IS NULL OR Username LIKE '%' + @username + '%')
        AND (@firstname IS NULL OR FirstName LIKE '%' + @firstname + '%')
        AND (@lastname IS NULL OR LastName LIKE '%' + @lastname + '%')
        AND (@subject IS NULL OR Subject LIKE '%' + @subject + '%')
        AND (@message IS NULL OR Message LIKE '%' + @message + '%')
        AND (@company IS NULL OR Company LIKE '%' + @company + '%')
        AND (@department IS NULL OR Department LIKE '%' + @department + '%')
        AND (@office IS NULL OR Office LIKE '%' + @office + '%')
        AND (@pattern IS NULL OR Pattern LIKE '%' + @pattern + '%')
END
GO
-- Login log (table LoginLog, 01-core.sql, written by Login) as TimeFrame lists it
CREATE PROCEDURE timeframe_proc
    @PageNum int OUTPUT,
    @PageSize int OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID DESC) AS RowNumber FROM LoginLog WHERE 1 = 1)
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE Counttimeframe_proc
    @PageSize int OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM LoginLog WHERE 1 = 1
END
GO
CREATE PROCEDURE timeframemultiplefilter_proc
    @PageSize int OUTPUT,
    @PageNum int OUTPUT,
    @firstname nvarchar(max) OUTPUT,
    @lastname nvarchar(max) OUTPUT,
    @logindatefrom date OUTPUT,
    @logindateto date OUTPUT,
    @logoutdatefrom date OUTPUT,
    @logoutdateto date OUTPUT,
    @logintimefrom time OUTPUT,
    @logintimeto time OUTPUT,
    @logouttimefrom time OUTPUT,
    @logouttimeto time OUTPUT,
    @ip nvarchar(max) OUTPUT,
    @username nvarchar(max) OUTPUT
AS
BEGIN
    WITH T AS (SELECT *, ROW_NUMBER() OVER (ORDER BY ID DESC) AS RowNumber FROM LoginLog WHERE (@firstname IS NULL OR FirstName LIKE '%' + @firstname + '%')
        AND (@lastname IS NULL OR LastName LIKE '%' + @lastname + '%')
        AND (@logindatefrom IS NULL OR LoginDate >= @logindatefrom)
        AND (@logindateto IS NULL OR LoginDate <= @logindateto)
        AND (@logoutdatefrom IS NULL OR LogoutDate >= @logoutdatefrom)
        AND (@logoutdateto IS NULL OR LogoutDate <= @logoutdateto)
        AND (@logintimefrom IS NULL OR LoginTime >= @logintimefrom)
        AND (@logintimeto IS NULL OR LoginTime <= @logintimeto)
        AND (@logouttimefrom IS NULL OR LogoutTime >= @logouttimefrom)
        AND (@logouttimeto IS NULL OR LogoutTime <= @logouttimeto)
        AND (@ip IS NULL OR IP LIKE '%' + @ip + '%')
        AND (@username IS NULL OR Username LIKE '%' + @username + '%'))
    SELECT * FROM T WHERE RowNumber > (@PageNum - 1) * @PageSize AND RowNumber <= @PageNum * @PageSize ORDER BY RowNumber
END
GO
CREATE PROCEDURE counttimeframemultiplefilter_proc
    @PageSize int OUTPUT,
    @PageNum int OUTPUT,
    @firstname nvarchar(max) OUTPUT,
    @lastname nvarchar(max) OUTPUT,
    @logindatefrom date OUTPUT,
    @logindateto date OUTPUT,
    @logoutdatefrom date OUTPUT,
    @logoutdateto date OUTPUT,
    @logintimefrom time OUTPUT,
    @logintimeto time OUTPUT,
    @logouttimefrom time OUTPUT,
    @logouttimeto time OUTPUT,
    @ip nvarchar(max) OUTPUT,
    @username nvarchar(max) OUTPUT
AS
BEGIN
    SELECT CASE WHEN COUNT(*) = 0 THEN 1 ELSE (COUNT(*) + @PageSize - 1) / @PageSize END FROM LoginLog WHERE (@firstname IS NULL OR FirstName LIKE '%' + @firstname + '%')
        AND (@lastname IS NULL OR LastName LIKE '%' + @lastname + '%')
        AND (@logindatefrom IS NULL OR LoginDate >= @logindatefrom)
        AND (@logindateto IS NULL OR LoginDate <= @logindateto)
        AND (@logoutdatefrom IS NULL OR LogoutDate >= @logoutdatefrom)
        AND (@logoutdateto IS NULL OR LogoutDate <= @logoutdateto)
        AND (@logintimefrom IS NULL OR LoginTime >= @logintimefrom)
        AND (@logintimeto IS NULL OR LoginTime <= @logintimeto)
        AND (@logouttimefrom IS NULL OR LogoutTime >= @logouttimefrom)
        AND (@logouttimeto IS NULL OR LogoutTime <= @logouttimeto)
        AND (@ip IS NULL OR IP LIKE '%' + @ip + '%')
        AND (@username IS NULL OR Username LIKE '%' + @username + '%')
END
GO
