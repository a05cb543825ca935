-- Test data for the SQL Server stand-in's tests.
CREATE TABLE [dbo].[Item] (
    [ID] [int] IDENTITY(1,1) NOT NULL,
    [Name] [nvarchar](50) NOT NULL,
    [Big] [bigint] NULL,
    [Active] [bit] NULL,
    [Notes] [nvarchar](max) NULL,
    [Created] [datetime] NULL,
    [Day] [date] NULL,
    [At] [time] NULL,
    [Price] [decimal](18, 2) NULL,
    [Picture] [image] NULL,
    [Data] [varbinary](max) NULL,
    CONSTRAINT [PK_Item] PRIMARY KEY CLUSTERED ([ID] ASC)
) ON [PRIMARY]
GO
INSERT INTO Item VALUES (N'seed', 5000000000, 1, N'long text', '2024-01-02 03:04:05.123', '2024-01-02', '10:30:00', 12.34, 0x010203, 0x0405)
GO
CREATE PROCEDURE [dbo].[spItemSave]
    @ID int = 0 OUTPUT,
    @Name nvarchar(50),
    @Price decimal(18, 2) = NULL
AS
BEGIN
    SET NOCOUNT ON
    DECLARE @n int
    SELECT @n = COUNT(*) FROM Item WHERE Name = @Name
    IF @n > 0
    BEGIN
        UPDATE Item SET Price = @Price WHERE Name = @Name
        SELECT @ID = ID FROM Item WHERE Name = @Name
    END
    ELSE
    BEGIN
        INSERT INTO Item (Name, Price, Active) VALUES (@Name, @Price, 0)
        SET @ID = SCOPE_IDENTITY()
    END
    SELECT ID, Name, Price FROM Item WHERE ID = @ID
    RETURN 7
END
GO
