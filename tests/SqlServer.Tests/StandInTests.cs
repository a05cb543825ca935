using System;
using System.Data;
using System.Data.SqlClient;
using TestSupport;
using Xunit;

namespace SqlServer.Tests
{
    public class StandInTests
    {
        static SqlConnection Open(string db)
        {
            var c = new SqlConnection(SqlStandIn.ConnectionString(db, "tests/SqlServer.Tests/Schema"));
            c.Open();
            return c;
        }

        static object Scalar(SqlConnection c, string sql)
        {
            using (var cmd = new SqlCommand(sql, c)) return cmd.ExecuteScalar();
        }

        [Fact]
        public void WrongPasswordIsRefused()
        {
            var cs = SqlStandIn.ConnectionString("Login").Replace("StandIn-1", "wrong");
            var e = Assert.Throws<SqlException>(() => new SqlConnection(cs).Open());
            Assert.Contains("Login failed", e.Message);
        }

        [Fact]
        public void TypedColumnsComeBackWithTheirDotNetTypes()
        {
            using (var c = Open("Typed"))
            using (var r = new SqlCommand("SELECT ID, Name, Big, Active, Notes, Created, Day, At, Price, Picture, Data FROM Item", c).ExecuteReader())
            {
                Assert.True(r.Read());
                Assert.Equal(1, r.GetInt32(0));
                Assert.Equal("seed", r.GetString(1));
                Assert.Equal(5000000000L, r.GetInt64(2));
                Assert.True(r.GetBoolean(3));
                Assert.Equal("long text", r.GetString(4));
                Assert.Equal(new DateTime(2024, 1, 2, 3, 4, 5, 123), r.GetDateTime(5));
                Assert.Equal(new DateTime(2024, 1, 2), r.GetDateTime(6));
                Assert.Equal(new TimeSpan(10, 30, 0), r.GetValue(7));
                Assert.Equal(12.34m, r.GetDecimal(8));
                Assert.Equal(new byte[] { 1, 2, 3 }, (byte[])r["Picture"]);
                Assert.Equal(new byte[] { 4, 5 }, (byte[])r["Data"]);
            }
        }
    }
}
