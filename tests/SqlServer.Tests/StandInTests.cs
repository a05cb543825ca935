/*
 * xUnit tests that drive System.Data.SqlClient against the server SqlStandIn starts, checking
 * logins, typed reads, parameters, procedures, row counts, adapters, transactions, errors and
 * T-SQL forms. Each test opens a database by its own name with the schema folder
 * tests/SqlServer.Tests/Schema. The assertions show each such database starting with one Item row,
 * ID 1 named "seed", so keys inserted by a test start at 2. Open and the two Scalar overloads are
 * the shared plumbing, and each connection is disposed by the using block of its test.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using TestSupport;
using Xunit;

namespace SqlServer.Tests
{
    public class StandInTests
    {
        /// <summary>
        /// Open throws SqlException when the server refuses the login or the database, which fails
        /// the calling test at once.
        /// </summary>
        static SqlConnection Open(string db)
        {
            var c = new SqlConnection(SqlStandIn.ConnectionString(db, "tests/SqlServer.Tests/Schema"));
            c.Open();
            return c;
        }

        /// <summary>
        /// ExecuteScalar gives the first column of the first row: null when there is no row and
        /// DBNull.Value when that cell is NULL, which the MAX check in CreateTableAndRowCounts
        /// relies on.
        /// </summary>
        static object Scalar(SqlConnection c, string sql)
        {
            using (var cmd = new SqlCommand(sql, c)) return cmd.ExecuteScalar();
        }

        [Fact]
        public void WrongPasswordIsRefused()
        {
            // The connection string carries the password StandIn-1, so replacing that text with
            // "wrong" keeps every other setting and changes only the password.
            var cs = SqlStandIn.ConnectionString("Login", "tests/SqlServer.Tests/Schema").Replace("StandIn-1", "wrong");
            var e = Assert.Throws<SqlException>(() => new SqlConnection(cs).Open());
            Assert.Contains("Login failed", e.Message);
        }

        [Fact]
        public void TypedColumnsComeBackWithTheirDotNetTypes()
        {
            using (var c = Open("Typed"))
            using (var r = new SqlCommand("SELECT ID, Name, Big, Active, Notes, Created, Day, At, Price, Picture, Data FROM Item", c).ExecuteReader())
            {
                // This reads the seeded row. Each typed getter throws InvalidCastException if the
                // column came back as another .NET type, so every assertion also checks the type
                // mapping, not just the value.
                Assert.True(r.Read());
                Assert.Equal(1, r.GetInt32(0));
                Assert.Equal("seed", r.GetString(1));
                Assert.Equal(5000000000L, r.GetInt64(2));
                Assert.True(r.GetBoolean(3));
                Assert.Equal("long text", r.GetString(4));
                Assert.Equal(new DateTime(2024, 1, 2, 3, 4, 5, 123), r.GetDateTime(5));
                Assert.Equal(new DateTime(2024, 1, 2), r.GetDateTime(6));
                // GetValue is used here, so the boxed value must itself be a TimeSpan of 10:30:00
                // for Assert.Equal to pass.
                Assert.Equal(new TimeSpan(10, 30, 0), r.GetValue(7));
                Assert.Equal(12.34m, r.GetDecimal(8));
                // Picture and Data are read by name, and the cast fails unless both columns come
                // back as byte arrays.
                Assert.Equal(new byte[] { 1, 2, 3 }, (byte[])r["Picture"]);
                Assert.Equal(new byte[] { 4, 5 }, (byte[])r["Data"]);
            }
            using (var c = Open("Nulls"))
            {
                // Only Name is given, so every column other than the identity ID should be NULL.
                // The loop starts at index 2 to skip ID and Name.
                new SqlCommand("INSERT INTO Item(Name) VALUES ('empty')", c).ExecuteNonQuery();
                using (var r = new SqlCommand("SELECT * FROM Item WHERE Name = 'empty'", c).ExecuteReader())
                {
                    Assert.True(r.Read());
                    for (var i = 2; i < r.FieldCount; i++) Assert.True(r.IsDBNull(i), r.GetName(i));
                    // Field types come from the declared column types, so a NULL Created still
                    // reports DateTime and a NULL Price reports decimal.
                    Assert.Equal(typeof(DateTime), r.GetFieldType(5));
                    Assert.Equal(typeof(decimal), r.GetFieldType(8));
                }
            }
        }
    
        [Fact]
        public void ParameterisedTextCommandWithOutputParameter()
        {
            using (var c = Open("Param"))
            {
                // This is one batch: the INSERT, then an assignment of @@Identity to @ID.
                // ExecuteNonQuery is expected to count only the inserted row, and @ID must come
                // back as 2 because the seed row holds 1.
                var cmd = new SqlCommand("Insert Into Item(Name,Active,Created) Values(@Name,@Active,@Created) Select @ID = @@Identity ", c);
                cmd.Parameters.Add("@Name", SqlDbType.NVarChar, 50).Value = "新しい";
                cmd.Parameters.Add("@Active", SqlDbType.Bit).Value = true;
                cmd.Parameters.Add("@Created", SqlDbType.DateTime).Value = new DateTime(2023, 5, 6, 7, 8, 9);
                // InputOutput with a starting value of 0 makes the parameter be sent and its new
                // value copied back after the command.
                var id = cmd.Parameters.Add("@ID", SqlDbType.Int);
                id.Direction = ParameterDirection.InputOutput;
                id.Value = 0;
                Assert.Equal(1, cmd.ExecuteNonQuery());
                Assert.Equal(2, id.Value);
                var u = new SqlCommand("UPDATE Item SET Day = @Day, At = @At, Picture = @Pic WHERE ID = @ID", c);
                u.Parameters.Add("@Day", SqlDbType.Date).Value = new DateTime(2023, 5, 6);
                // This keeps half a second. In ToDb, 08:30:15.500 is not a whole number of seconds
                // in ticks, so it is stored with seven fraction digits and reads back equal.
                u.Parameters.Add("@At", SqlDbType.Time).Value = new TimeSpan(0, 8, 30, 15, 500);
                u.Parameters.Add("@Pic", SqlDbType.Image).Value = new byte[] { 9, 8 };
                u.Parameters.Add("@ID", SqlDbType.Int).Value = 2;
                Assert.Equal(1, u.ExecuteNonQuery());
                // AddWithValue infers NVarChar from the string and Bit from the bool, so the
                // lookup also checks that the inferred types match the stored values.
                var q = new SqlCommand("SELECT Created, Day, At, Picture FROM Item WHERE Name = @Name AND Active = @Active", c);
                q.Parameters.AddWithValue("@Name", "新しい");
                q.Parameters.AddWithValue("@Active", true);
                using (var r = q.ExecuteReader())
                {
                    Assert.True(r.Read());
                    Assert.Equal(new DateTime(2023, 5, 6, 7, 8, 9), r[0]);
                    Assert.Equal(new DateTime(2023, 5, 6), r[1]);
                    Assert.Equal(new TimeSpan(0, 8, 30, 15, 500), r[2]);
                    Assert.Equal(new byte[] { 9, 8 }, r[3]);
                }
            }
        }

        [Fact]
        public void StoredProcedureWithInputOutputParameterReturnsRows()
        {
            using (var c = Open("Proc"))
            {
                // With CommandType.StoredProcedure only the procedure name is sent as text, and
                // the parameters, including the return-value slot, go along with it.
                var cmd = new SqlCommand("spItemSave", c) { CommandType = CommandType.StoredProcedure };
                var id = cmd.Parameters.Add("@ID", SqlDbType.Int);
                id.Direction = ParameterDirection.InputOutput;
                id.Value = 0;
                cmd.Parameters.Add("@Name", SqlDbType.NVarChar, 50).Value = "new";
                cmd.Parameters.Add("@Price", SqlDbType.Decimal).Value = 9.5m;
                var ret = cmd.Parameters.Add("@RETURN_VALUE", SqlDbType.Int);
                ret.Direction = ParameterDirection.ReturnValue;
                using (var r = cmd.ExecuteReader())
                {
                    Assert.True(r.Read());
                    Assert.Equal("new", r["Name"]);
                    Assert.Equal(9.5m, r["Price"]);
                }
                // Output and return values are filled in only once the reader is closed, so they
                // are checked after its using block.
                Assert.Equal(2, id.Value);
                // 7 is the value that spItemSave in the schema folder returns.
                Assert.Equal(7, ret.Value);
                // the same name again updates the row and hands back its key
                id.Value = 0;
                // @ID is reset to 0 and only Price changes. Getting 2 back shows the procedure
                // found the row by its name, not by the key sent.
                cmd.Parameters["@Price"].Value = 1m;
                cmd.ExecuteNonQuery();
                Assert.Equal(2, id.Value);
                // The updated Price comes back as the decimal 1m, which needs Item.Price to read
                // as decimal.
                Assert.Equal(1m, Scalar(c, "SELECT Price FROM Item WHERE ID = 2"));
            }
        }

        [Fact]
        public void CreateTableAndRowCounts()
        {
            using (var c = Open("Counts"))
            {
                // SqlClient reports -1 for statements that affect no rows, such as CREATE TABLE.
                Assert.Equal(-1, new SqlCommand("CREATE TABLE T (ID int IDENTITY(1,1) PRIMARY KEY, V int NULL)", c).ExecuteNonQuery());
                // Three INSERTs in one batch: ExecuteNonQuery sums their counts, 1 + 1 + 1 = 3.
                Assert.Equal(3, new SqlCommand("INSERT INTO T VALUES (1) INSERT INTO T VALUES (2) INSERT INTO T VALUES (NULL)", c).ExecuteNonQuery());
                // Rows 1 and 2 have values and row 3 has NULL. The UPDATE hits 2 rows, and the
                // DELETE then removes the NULL one, leaving a count of 2.
                Assert.Equal(2, new SqlCommand("UPDATE T SET V = 5 WHERE V IS NOT NULL", c).ExecuteNonQuery());
                Assert.Equal(1, new SqlCommand("DELETE FROM T WHERE V IS NULL", c).ExecuteNonQuery());
                Assert.Equal(2, Scalar(c, "SELECT COUNT(*) FROM T"));
                // MAX over no rows still yields one row holding NULL, so ExecuteScalar gives
                // DBNull.Value rather than null.
                Assert.Equal(DBNull.Value, Scalar(c, "SELECT MAX(V) FROM T WHERE ID > 10"));
            }
        }

        [Fact]
        public void AdapterFillsTwoResultSets()
        {
            using (var c = Open("Fill"))
            {
                var ds = new DataSet();
                // Two SELECTs in one batch give two result sets, which Fill turns into two tables
                // in order.
                new SqlDataAdapter("SELECT ID, Name FROM Item SELECT COUNT(*) AS N FROM Item", c).Fill(ds);
                Assert.Equal(2, ds.Tables.Count);
                Assert.Equal("seed", ds.Tables[0].Rows[0]["Name"]);
                Assert.Equal(typeof(int), ds.Tables[0].Columns["ID"].DataType);
                // COUNT(*) must come back as an int, as in SQL Server, for the boxed 1 to be
                // equal.
                Assert.Equal(1, ds.Tables[1].Rows[0]["N"]);
            }
        }

        [Fact]
        public void RolledBackTransactionLeavesNoRow()
        {
            using (var c = Open("Tran"))
            {
                using (var tx = c.BeginTransaction())
                {
                    new SqlCommand("INSERT INTO Item(Name) VALUES ('gone')", c, tx).ExecuteNonQuery();
                    // While a transaction is open, SqlClient requires every command on that
                    // connection to carry it, so this count goes through the overload that takes
                    // tx. It sees the uncommitted row: 2.
                    Assert.Equal(2, Scalar(c, tx, "SELECT COUNT(*) FROM Item"));
                    tx.Rollback();
                }
                Assert.Equal(1, Scalar(c, "SELECT COUNT(*) FROM Item"));
                using (var tx = c.BeginTransaction())
                {
                    new SqlCommand("INSERT INTO Item(Name) VALUES ('kept')", c, tx).ExecuteNonQuery();
                    tx.Commit();
                }
                Assert.Equal(2, Scalar(c, "SELECT COUNT(*) FROM Item"));
            }
        }

        static object Scalar(SqlConnection c, SqlTransaction tx, string sql)
        {
            using (var cmd = new SqlCommand(sql, c, tx)) return cmd.ExecuteScalar();
        }

        [Fact]
        public void ErrorsRaiseSqlException()
        {
            using (var c = Open("Errors"))
            {
                // A bad column and a missing procedure must both surface as SqlException. The last
                // query shows the connection still works after them.
                Assert.Throws<SqlException>(() => Scalar(c, "SELECT Nope FROM Item"));
                Assert.Throws<SqlException>(() => new SqlCommand("spMissing", c) { CommandType = CommandType.StoredProcedure }.ExecuteNonQuery());
                Assert.Equal("seed", Scalar(c, "SELECT Name FROM Item"));
            }
        }

        /// <summary>
        /// Each row is T-SQL the server must accept, with the value ExecuteScalar should give. For
        /// example, DATEDIFF counts month boundaries from 2024-01-02 to 2024-05-01, which is 4.
        /// CONVERT style 111 gives yyyy/mm/dd, and 2024*10000 + 1*100 + 2 gives 20240102.
        /// </summary>
        [Theory]
        [InlineData("SELECT [Name] FROM [dbo].[Item] WITH (NOLOCK)", "seed")]
        [InlineData("SELECT TOP 1 Name FROM Item ORDER BY ID DESC", "seed")]
        [InlineData("SELECT ISNULL(Notes, N'x') + '!' FROM Item", "long text!")]
        [InlineData("SELECT LEN(Name) FROM Item", 4)]
        [InlineData("SELECT 'a' + Name + CONVERT(nvarchar(10), ID) FROM Item", "aseed1")]
        [InlineData("SELECT CAST(Price AS int) FROM Item", 12)]
        [InlineData("SELECT CONVERT(varchar(10), Created, 111) FROM Item", "2024/01/02")]
        [InlineData("SELECT DATEADD(day, 30, Created) FROM Item", "2024-02-01 03:04:05.123")]
        [InlineData("SELECT DATEDIFF(month, Created, '2024-05-01') FROM Item", 4)]
        [InlineData("SELECT YEAR(Created) * 10000 + MONTH(Created) * 100 + DAY(Created) FROM Item", 20240102)]
        [InlineData("SELECT CASE WHEN GETDATE() > Created THEN 1 ELSE 0 END FROM Item", 1)]
        [InlineData("SET NOCOUNT ON INSERT INTO Item(Name) VALUES ('n') SELECT SCOPE_IDENTITY()", 2)]
        [InlineData("SELECT ID, Name INTO #Temp FROM Item ; With T as ( Select T.*,ROW_NUMBER() Over(Order By ID) as Row From #Temp As T ) Select Name From T Where Row Between 1 And 20", "seed")]
        [InlineData("DECLARE @n int SET @n = 2 IF @n > 1 BEGIN SELECT 'big' END ELSE SELECT 'small'", "big")]
        [InlineData("IF NOT EXISTS (SELECT * FROM Item WHERE ID = 9) SELECT 'none'", "none")]
        [InlineData("DECLARE @id int EXEC spItemSave @id OUTPUT, N'exec' SELECT @id", 2)]
        public void TSqlIsRewritten(string sql, object expected)
        {
            // The database name is derived from the SQL's hash so that each row gets its own
            // database and one row's inserts cannot change another's result. Math.Abs drops a
            // minus sign from the name.
            using (var c = Open("Rewrite" + Math.Abs(sql.GetHashCode())))
            {
                var v = Scalar(c, sql);
                // DateTime results are compared as text to the second; every other result is
                // compared as returned.
                if (v is DateTime d) v = d.ToString("yyyy-MM-dd HH:mm:ss");
                Assert.Equal(expected, v);
            }
        }
    }
}
