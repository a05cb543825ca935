// Data access shared by the business classes of the site: SqlClient over the site's database.
// The connection string is "Mitetor" in web.config; the host script may hand another one in
// through the environment variable MITETOR_CONNECTION_STRING (its own port and database name).
using System;
using System.Configuration;
using System.Data;
using System.Data.SqlClient;

namespace Starts.Mitetor.TravelBusiness
{
	internal static class DbAccess
	{
		internal static string ConnectionString
		{
			get
			{
				string s = Environment.GetEnvironmentVariable("MITETOR_CONNECTION_STRING");
				if (string.IsNullOrEmpty(s))
					s = ConfigurationManager.ConnectionStrings["Mitetor"].ConnectionString;
				return s;
			}
		}

		static SqlCommand Command(SqlConnection con, string sql, object[] args)
		{
			SqlCommand cmd = new SqlCommand(sql, con);
			for (int i = 0; i + 1 < args.Length; i += 2)
				cmd.Parameters.AddWithValue((string)args[i], args[i + 1] ?? DBNull.Value);
			return cmd;
		}

		/// <summary>SQL text with parameters given as name, value pairs.</summary>
		internal static DataTable Query(string sql, params object[] args)
		{
			using (SqlConnection con = new SqlConnection(ConnectionString))
			{
				con.Open();
				DataTable dt = new DataTable();
				using (SqlDataAdapter da = new SqlDataAdapter(Command(con, sql, args)))
					da.Fill(dt);
				return dt;
			}
		}

		internal static object Scalar(string sql, params object[] args)
		{
			using (SqlConnection con = new SqlConnection(ConnectionString))
			{
				con.Open();
				return Command(con, sql, args).ExecuteScalar();
			}
		}

		internal static int Execute(string sql, params object[] args)
		{
			using (SqlConnection con = new SqlConnection(ConnectionString))
			{
				con.Open();
				return Command(con, sql, args).ExecuteNonQuery();
			}
		}
	}
}
