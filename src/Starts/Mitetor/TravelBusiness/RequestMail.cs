/*
 * Stores vacancy-notice requests and reads them back for one member. Insert writes one
 * T_REQUEST_MAIL row per input row, records whether that night already has stock for the plan and
 * guest count, and returns an id read back for the last row's member. GetListByMember returns the
 * member's requests for one site category, plus the latest send time per request, as two named
 * tables in one DataSet.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>空室お知らせ（リクエスト）メール</summary>
	public class RequestMail
	{
		/// <summary>
		/// 行（S_UNIQUE_ID, N_PLAN_ID, D_REQUEST_DATE, S_NAME, S_EMAIL, S_PERSON [, S_MAIL_TARGET]）を登録し、
		/// 最後に登録したリクエストメールIDを返す。空室状況はその日・人数の在庫から。
		/// </summary>
		public int Insert(DataTable dt)
		{
			int id = 0;
			foreach (DataRow dr in dt.Rows)
			{
				// The time of day is dropped so that both the stock lookup and the stored request
				// date compare by day only.
				DateTime date = Convert.ToDateTime(dr["D_REQUEST_DATE"]).Date;
				// The target column is optional. When the input table lacks it, or the cell is
				// DBNull, null is passed instead.
				object target = dt.Columns.Contains("S_MAIL_TARGET") ? dr["S_MAIL_TARGET"] : null;
				// The guest-count text goes through ToNum, so a value such as "3 people" looks up
				// lodging number 3. B_STOCK is true when at least one matching stock row has
				// N_STOCK above zero.
				object stock = DbAccess.Scalar(
					"SELECT COUNT(*) FROM T_STOCK WHERE N_PLAN_ID = @PID AND D_DATE = @DATE AND N_LODGING_NUM = @NUM AND N_STOCK > 0",
					"@PID", dr["N_PLAN_ID"], "@DATE", date, "@NUM", ToNum(dr["S_PERSON"]));
				DbAccess.Execute(
					"INSERT INTO T_REQUEST_MAIL (S_UNIQUE_ID, N_PLAN_ID, D_REQUEST_DATE, S_NAME, S_EMAIL, S_PERSON, S_MAIL_TARGET, D_ENTRY_DATE, D_LAST_TIME, B_STOCK, B_STATE) " +
					"VALUES (@UID, @PID, @DATE, @NAME, @MAIL, @PERSON, @TARGET, @NOW, @DATE, @STOCK, @STATE)",
					"@UID", dr["S_UNIQUE_ID"], "@PID", dr["N_PLAN_ID"], "@DATE", date, "@NAME", dr["S_NAME"],
					"@MAIL", dr["S_EMAIL"], "@PERSON", dr["S_PERSON"], "@TARGET", target == DBNull.Value ? null : target,
					"@NOW", DateTime.Now, "@STOCK", Convert.ToInt32(stock) > 0, "@STATE", "受付中");
				// The id is re-read after each insert, so with several rows the result is the
				// highest id for the last row's S_UNIQUE_ID. An empty input table returns 0.
				id = Convert.ToInt32(DbAccess.Scalar("SELECT MAX(N_REQUEST_MAIL_ID) FROM T_REQUEST_MAIL WHERE S_UNIQUE_ID = @UID", "@UID", dr["S_UNIQUE_ID"]));
			}
			return id;
		}

		/// <summary>
		/// 会員の登録中メール（REQUEST_*）と送信履歴（HISTORY_*）。categoryId 1 ホテル / 2 温泉 / 3 リゾート
		/// </summary>
		public DataSet GetListByMember(int categoryId, string uniqueId)
		{
			DataTable request = DbAccess.Query(
				"SELECT R.N_REQUEST_MAIL_ID AS REQUEST_N_REQUEST_MAIL_ID, R.D_REQUEST_DATE AS REQUEST_D_REQUEST_DATE, R.D_ENTRY_DATE AS REQUEST_D_ENTRY_DATE, " +
				"R.D_LAST_TIME AS REQUEST_D_LAST_TIME, F.S_FACILITY_NAME AS REQUEST_S_FACILITY_NAME, P.S_PLAN_NAME AS REQUEST_S_PLAN_NAME, " +
				"R.B_STOCK AS REQUEST_B_STOCK, R.B_STATE AS REQUEST_B_STATE, R.S_EMAIL AS REQUEST_S_EMAIL " +
				"FROM T_REQUEST_MAIL R INNER JOIN T_PLAN P ON P.N_PLAN_ID = R.N_PLAN_ID INNER JOIN M_FACILITY F ON F.N_FACILITY_ID = P.N_FACILITY_ID " +
				"WHERE R.S_UNIQUE_ID = @UID AND F.N_SITE_CATEGORY = @CAT ORDER BY R.D_REQUEST_DATE, R.N_REQUEST_MAIL_ID",
				"@UID", uniqueId, "@CAT", categoryId);
			request.TableName = "REQUEST";
			// B_STOCK は "1"/"0" で比べられる
			DataTable requestOut = request.Clone();
			requestOut.Columns["REQUEST_B_STOCK"].DataType = typeof(string);
			foreach (DataRow r in request.Rows)
			{
				DataRow o = requestOut.NewRow();
				o.ItemArray = r.ItemArray;
				o["REQUEST_B_STOCK"] = Convert.ToBoolean(r["REQUEST_B_STOCK"]) ? "1" : "0";
				requestOut.Rows.Add(o);
			}
			// History is filtered by member only, not by site category, and gives one row per
			// request id with its latest D_SEND_DATE. A request that was never sent has no HISTORY
			// row.
			DataTable history = DbAccess.Query(
				"SELECT H.N_REQUEST_MAIL_ID AS HISTORY_N_REQUEST_MAIL_ID, MAX(H.D_SEND_DATE) AS HISTORY_D_SEND_DATE " +
				"FROM T_REQUEST_MAIL_HISTORY H INNER JOIN T_REQUEST_MAIL R ON R.N_REQUEST_MAIL_ID = H.N_REQUEST_MAIL_ID " +
				"WHERE R.S_UNIQUE_ID = @UID GROUP BY H.N_REQUEST_MAIL_ID", "@UID", uniqueId);
			history.TableName = "HISTORY";
			DataSet ds = new DataSet();
			ds.Tables.Add(requestOut);
			ds.Tables.Add(history);
			return ds;
		}

		/// <summary>
		/// Reads the leading decimal digits and stops at the first other character. "12x" gives 12,
		/// while "x12", an empty value or a null value gives 0.
		/// </summary>
		private static int ToNum(object person)
		{
			string s = Convert.ToString(person);
			int n = 0;
			foreach (char c in s)
			{
				if (c < '0' || c > '9') break;
				n = n * 10 + (c - '0');
			}
			return n;
		}
	}
}
