/*
 * Builds per-night option tables for the booking and option-change pages, and fetches details of
 * the options a user picked. Both per-night entry points first resolve a facility and a date
 * range. DateOptionList then queries each night's options and reserved counts, marks the sold-out
 * state and, for an existing reservation, marks the options it already holds. The *BySelected
 * methods run one query per picked option id through BySelected and merge the results. All
 * database work goes through Reserve.Fill.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// オプション（予約・オプション変更：宿泊日ごとの一覧と選択したオプションの詳細）
	/// </summary>
	public partial class MitetorOption
	{
		// 施設の宿泊オプション（B_OPTION_TYPE "0"）と、ある日に有効な予約でとられた数
		private const string SQL_DATE_OPTION =
			"SELECT o.N_OPTION_ID, o.S_OPTION_NAME, o.N_BASE_PRICE AS N_STOCK_BASE_PRICE, o.N_DISP_PRICE AS N_STOCK_DISP_PRICE, " +
			"o.B_PRERESERVE_FLAG, o.N_STOCK_NUM, o.B_SALE_STATE, " +
			"(SELECT ISNULL(SUM(t.N_RESERVE_NUM), 0) FROM T_RESERVE_OPTION t JOIN T_RESERVE r ON r.S_RESERVE_NO = t.S_RESERVE_NO " +
			"WHERE t.N_OPTION_ID = o.N_OPTION_ID AND t.S_RESERVE_DATE = @date AND r.S_RESERVE_STATE = '0') AS N_RESERVE_NUM " +
			"FROM T_OPTION o WHERE o.N_FACILITY_ID = @fac AND o.B_OPTION_TYPE = '0' ORDER BY o.N_OPTION_ID";

		/// <summary>プランの施設のオプションを start～end の宿泊日ごとに（在庫・完売つき）</summary>
		public DataTable GetDateOptionListByPlan(int planId, DateTime start, DateTime end)
		{
			// Options are looked up by facility, so only the plan's facility id is read here.
			DataTable plan = Reserve.Fill("PLAN", "SELECT N_FACILITY_ID FROM T_PLAN WHERE N_PLAN_ID = @plan", "@plan", planId);
			// An unknown plan still returns the empty table with all its columns, not null.
			if (plan.Rows.Count == 0) return DateOptionTable();
			return DateOptionList(Convert.ToInt32(plan.Rows[0]["N_FACILITY_ID"]), start, end, null);
		}

		/// <summary>予約の宿泊日ごとのオプション（B_RESERVED "1" はその予約で選ばれているもの）</summary>
		public DataTable GetDateOptionListByReserve(string reserveNo)
		{
			DataTable r = Reserve.Fill("RESERVE", "SELECT N_FACILITY_ID, S_CHECKIN_DATE, N_STAY_NUM FROM T_RESERVE WHERE S_RESERVE_NO = @no", "@no", reserveNo);
			if (r.Rows.Count == 0) return DateOptionTable();
			// S_CHECKIN_DATE is parsed with the current culture.
			DateTime start = DateTime.Parse(Convert.ToString(r.Rows[0]["S_CHECKIN_DATE"]));
			// The last night is the check-in day plus N_STAY_NUM minus 1, so two nights cover the
			// check-in day and the next; a stay count of 0 gives an empty table.
			return DateOptionList(Convert.ToInt32(r.Rows[0]["N_FACILITY_ID"]), start,
				start.AddDays(Convert.ToInt32(r.Rows[0]["N_STAY_NUM"]) - 1), reserveNo);
		}

		/// <summary>
		/// One column layout is shared by every per-night result, whether empty or filled.
		/// </summary>
		private static DataTable DateOptionTable()
		{
			DataTable dt = new DataTable("OPTION");
			dt.Columns.Add("S_LODGING_DATE", typeof(string));
			dt.Columns.Add("N_OPTION_ID", typeof(int));
			dt.Columns.Add("S_OPTION_NAME", typeof(string));
			dt.Columns.Add("N_STOCK_BASE_PRICE", typeof(int));
			dt.Columns.Add("N_STOCK_DISP_PRICE", typeof(int));
			dt.Columns.Add("B_PRERESERVE_FLAG", typeof(string));
			dt.Columns.Add("N_STOCK_NUM", typeof(int));
			dt.Columns.Add("N_RESERVE_NUM", typeof(int));
			dt.Columns.Add("B_SOLD_OUT", typeof(string));
			dt.Columns.Add("B_RESERVED", typeof(string));
			return dt;
		}

		/// <summary>
		/// Runs one option query per night, plus one query per night for the reservation's own
		/// options when reserveNo is given; rows come out by night, then by option id.
		/// </summary>
		private static DataTable DateOptionList(int facilityId, DateTime start, DateTime end, string reserveNo)
		{
			DataTable result = DateOptionTable();
			// end is inclusive, and if end is before start no rows are added.
			for (DateTime day = start.Date; day <= end.Date; day = day.AddDays(1))
			{
				// The same yyyy/MM/dd text is matched against S_RESERVE_DATE and written to
				// S_LODGING_DATE.
				string date = day.ToString("yyyy/MM/dd");
				// A null reserveNo skips this lookup, so B_RESERVED is always "0" for calls made
				// from a plan.
				DataTable mine = reserveNo == null ? null : Reserve.Fill("MINE",
					"SELECT N_OPTION_ID FROM T_RESERVE_OPTION WHERE S_RESERVE_NO = @no AND S_RESERVE_DATE = @date AND B_OPTION_TYPE = '0'",
					"@no", reserveNo, "@date", date);
				foreach (DataRow o in Reserve.Fill("OPTION", SQL_DATE_OPTION, "@fac", facilityId, "@date", date).Rows)
				{
					int stock = Convert.ToInt32(o["N_STOCK_NUM"]);
					// N_RESERVE_NUM sums quantities only from reservations whose S_RESERVE_STATE
					// is '0'.
					int taken = Convert.ToInt32(o["N_RESERVE_NUM"]);
					bool reserved = mine != null && mine.Select("N_OPTION_ID = " + Convert.ToInt32(o["N_OPTION_ID"])).Length > 0;
					// Sale state "2" wins outright; otherwise the option becomes "1" once the
					// reserved count reaches the stock. Stock 5 with 5 taken gives "1", and stock
					// 0 never sells out by count.
					string soldOut = "2".Equals(Convert.ToString(o["B_SALE_STATE"])) ? "2" : (stock > 0 && taken >= stock ? "1" : "0");
					result.Rows.Add(new object[] { date, o["N_OPTION_ID"], o["S_OPTION_NAME"], o["N_STOCK_BASE_PRICE"], o["N_STOCK_DISP_PRICE"],
						Convert.ToString(o["B_PRERESERVE_FLAG"]), stock, taken, soldOut, reserved ? "1" : "0" });
				}
			}
			return result;
		}

		// 選択したオプションの詳細
		private const string SQL_SELECTED =
			"SELECT N_OPTION_ID, S_OPTION_NAME, N_BASE_PRICE, N_DISP_PRICE, B_PRERESERVE_FLAG, S_PRICE_UNIT, S_COUNT_TYPE, B_TIME_FLAG, S_OPTION_TIME, " +
			"N_USER_MIN_NUM, N_USER_MAX_NUM, S_SUB_QUESTION_TEXT, B_DISP_SUB_QUESTION, S_OPTION_DETAIL FROM T_OPTION WHERE N_OPTION_ID = @id";

		/// <summary>選択した宿泊オプション（入力表の N_OPTION_ID ごと）の詳細</summary>
		public DataTable GetOptionListBySelected(DataTable selected)
		{
			return BySelected(SQL_SELECTED, selected);
		}

		/// <summary>選択した誕生日プレゼントの詳細</summary>
		public DataTable GetBirthdayListBySelected(DataTable selected)
		{
			// Uses the same query as GetOptionListBySelected.
			return BySelected(SQL_SELECTED, selected);
		}

		/// <summary>選択したオプションの利用時間（N_OPTION_TIME_ID, S_OPTION_TIME_TEXT, B_DISP_FLAG）</summary>
		public DataTable GetReservationListBySelected(DataTable selected)
		{
			// The times of all selected options come back in one table, grouped in the order of
			// the selected rows.
			return BySelected("SELECT N_OPTION_TIME_ID, S_OPTION_TIME_TEXT, B_DISP_FLAG FROM T_OPTION_TIME WHERE N_OPTION_ID = @id ORDER BY N_OPTION_TIME_ID", selected);
		}

		/// <summary>選択したオプションの必須質問の選択肢（N_SUB_QUESTION_ID, S_SUB_QUESTION_TEXT, B_DISP_FLAG）</summary>
		public DataTable GetSubQuestionListBySelected(DataTable selected)
		{
			return BySelected("SELECT N_SUB_QUESTION_ID, S_SUB_QUESTION_TEXT, B_DISP_FLAG FROM T_OPTION_SUB_QUESTION WHERE N_OPTION_ID = @id ORDER BY N_SUB_QUESTION_ID", selected);
		}

		/// <summary>選択したオプションのその他の質問の選択肢（N_OTHERS_QUESTION_ID, S_OTHERS_QUESTION_TEXT, B_DISP_FLAG）</summary>
		public DataTable GetOthersQuestionListBySelected(DataTable selected)
		{
			return BySelected("SELECT N_OTHERS_QUESTION_ID, S_OTHERS_QUESTION_TEXT, B_DISP_FLAG FROM T_OPTION_OTHERS_QUESTION WHERE N_OPTION_ID = @id ORDER BY N_OTHERS_QUESTION_ID", selected);
		}

		/// <summary>施設の誕生日プレゼント（B_OPTION_TYPE "1"）</summary>
		public DataTable GetDateBirthdayListByFacility(int facilityId, DateTime from, DateTime to)
		{
			// Lists the facility's type '1' options ordered by id.
			return Reserve.Fill("BIRTHDAY",
				"SELECT N_OPTION_ID, S_OPTION_NAME, N_BASE_PRICE, N_DISP_PRICE FROM T_OPTION WHERE N_FACILITY_ID = @fac AND B_OPTION_TYPE = '1' ORDER BY N_OPTION_ID",
				"@fac", facilityId);
		}

		private static DataTable BySelected(string sql, DataTable selected)
		{
			DataTable result = null;
			foreach (DataRow s in selected.Rows)
			{
				DataTable dt = Reserve.Fill("OPTION", sql, "@id", Convert.ToInt32(s["N_OPTION_ID"]));
				if (result == null) result = dt; else result.Merge(dt);
			}
			// With no selected rows the query still runs once, with @id -1, so callers get the
			// column layout rather than null.
			return result == null ? Reserve.Fill("OPTION", sql, "@id", -1) : result;
		}
	}
}
