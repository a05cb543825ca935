/*
 * Creates, reads, changes and cancels reservations in SQL Server, passing every value as a command
 * parameter. Submit, UpdateOption and Cancel each open their own connection and run all reads and
 * writes on one transaction, so a return after Rollback undoes any room stock already taken or
 * options already deleted. Room stock is moved through the Stock statements. Option stock is
 * checked by summing the quantities held by reserved bookings. Dates are stored as yyyy/MM/dd
 * strings that later queries compare as text. The Fill, Scalar and Execute helpers take their
 * parameters as alternating name/value arguments.
 */
using System;
using System.Data;
using System.Data.SqlClient;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// 予約（登録・照会・オプション変更・取消）。値はすべてパラメータで渡す。
	/// </summary>
	public partial class Reserve
	{
		/// <summary>予約状態：予約中</summary>
		public const string STATE_RESERVED = "0";
		/// <summary>予約状態：宿泊済</summary>
		public const string STATE_STAYED = "1";
		/// <summary>予約状態：取消</summary>
		public const string STATE_CANCELED = "9";

		/// <summary>同一日に確定済みの予約がこの件数あれば新たな予約は受けない</summary>
		private const int SAME_DAY_LIMIT = 2;

		#region 照会
		/// <summary>予約詳細（RESERVE / DATE / OPTION）</summary>
		public DataSet GetDetail(string reserveNo)
		{
			// The result holds three tables, RESERVE, DATE and OPTION, and each column is prefixed
			// with its table name. An unknown reserve number gives three empty tables, not an
			// exception.
			DataSet ds = new DataSet();
			// The LEFT JOIN on M_JOB keeps reservations whose job id has no master row; their job
			// name comes back as an empty string.
			ds.Tables.Add(Fill("RESERVE",
				"SELECT r.S_RESERVE_NO AS RESERVE_S_RESERVE_NO, r.N_FACILITY_ID AS RESERVE_N_FACILITY_ID, r.N_PLAN_ID AS RESERVE_N_PLAN_ID, " +
				"r.N_ROOM_ID AS RESERVE_N_ROOM_ID, r.S_CHECKIN_DATE AS RESERVE_S_CHECKIN_DATE, r.N_ROOM_NUM AS RESERVE_N_ROOM_NUM, " +
				"r.N_STAY_NUM AS RESERVE_N_STAY_NUM, r.N_MEN_NUM AS RESERVE_N_MEN_NUM, r.N_WOMEN_NUM AS RESERVE_N_WOMEN_NUM, " +
				"r.B_CHILD_FLAG AS RESERVE_B_CHILD_FLAG, r.S_CHECKIN_TIME AS RESERVE_S_CHECKIN_TIME, r.S_ACCESS_TYPE AS RESERVE_S_ACCESS_TYPE, " +
				"r.S_FREE_ANSWER1 AS RESERVE_S_FREE_ANSWER1, r.S_FREE_ANSWER2 AS RESERVE_S_FREE_ANSWER2, r.S_FREE_ANSWER3 AS RESERVE_S_FREE_ANSWER3, " +
				"r.S_FREE_ANSWER4 AS RESERVE_S_FREE_ANSWER4, r.S_FREE_ANSWER5 AS RESERVE_S_FREE_ANSWER5, " +
				"r.S_LASTNAME AS RESERVE_S_LASTNAME, r.S_FIRSTNAME AS RESERVE_S_FIRSTNAME, r.S_LASTNAME_PRON AS RESERVE_S_LASTNAME_PRON, " +
				"r.S_FIRSTNAME_PRON AS RESERVE_S_FIRSTNAME_PRON, r.S_TEL AS RESERVE_S_TEL, r.S_ZIP_CODE AS RESERVE_S_ZIP_CODE, " +
				"r.S_ADDRESS1 AS RESERVE_S_ADDRESS1, r.S_ADDRESS2 AS RESERVE_S_ADDRESS2, r.S_ADDRESS3 AS RESERVE_S_ADDRESS3, r.S_ADDRESS4 AS RESERVE_S_ADDRESS4, " +
				"r.N_AGE AS RESERVE_N_AGE, r.S_SEX AS RESERVE_S_SEX, r.S_EMAIL AS RESERVE_S_EMAIL, ISNULL(j.S_JOB_NAME, '') AS RESERVE_S_JOB_NAME, " +
				"r.S_UNIQUE_ID AS RESERVE_S_UNIQUE_ID, r.S_RESERVE_STATE AS RESERVE_S_RESERVE_STATE, r.N_RESERVE_ID AS RESERVE_N_RESERVE_ID " +
				"FROM T_RESERVE r LEFT JOIN M_JOB j ON j.S_JOB_ID = r.S_JOB_ID WHERE r.S_RESERVE_NO = @no",
				"@no", reserveNo));
			ds.Tables.Add(Fill("DATE",
				"SELECT S_RESERVE_DATE AS DATE_S_RESERVE_DATE, N_PLAN_STOCK_BASE_PRICE AS DATE_N_PLAN_STOCK_BASE_PRICE, " +
				"N_PLAN_STOCK_DISP_PRICE AS DATE_N_PLAN_STOCK_DISP_PRICE FROM T_RESERVE_DATE WHERE S_RESERVE_NO = @no ORDER BY S_RESERVE_DATE",
				"@no", reserveNo));
			ds.Tables.Add(Fill("OPTION",
				"SELECT o.S_RESERVE_DATE AS OPTION_S_RESERVE_DATE, o.B_OPTION_TYPE AS OPTION_B_OPTION_TYPE, o.N_OPTION_ID AS OPTION_N_OPTION_ID, " +
				"m.S_OPTION_NAME AS OPTION_S_OPTION_NAME, o.N_RESERVE_NUM AS OPTION_N_RESERVE_NUM, m.S_PRICE_UNIT AS OPTION_S_PRICE_UNIT, " +
				"m.S_COUNT_TYPE AS OPTION_S_COUNT_TYPE, o.S_SUB_QUESTION_ANSWER AS OPTION_S_SUB_QUESTION_ANSWER, " +
				"o.S_RESERVATION_TIME AS OPTION_S_RESERVATION_ANSWER, o.S_OTHERS_ANSWER AS OPTION_S_OTHERS_ANSWER, " +
				"o.N_DISP_PRICE AS OPTION_N_STOK_DISP_PRICE " +
				"FROM T_RESERVE_OPTION o JOIN T_OPTION m ON m.N_OPTION_ID = o.N_OPTION_ID WHERE o.S_RESERVE_NO = @no " +
				"ORDER BY o.B_OPTION_TYPE, o.S_RESERVE_DATE, o.N_OPTION_ID",
				"@no", reserveNo));
			return ds;
		}

		/// <summary>会員の予約件数</summary>
		public int GetCountByMember(string memberId)
		{
			DataTable dt = Fill("COUNT", "SELECT COUNT(*) AS N_COUNT FROM T_RESERVE WHERE S_UNIQUE_ID = @id", "@id", memberId);
			// COUNT(*) returns exactly one row, so Rows[0] exists even for a member with no
			// reservations.
			return Convert.ToInt32(dt.Rows[0][0]);
		}

		/// <summary>会員の予約一覧（新しい宿泊日順に offset 件目から count 件）</summary>
		public DataSet GetListByMember(string memberId, int offset, int count)
		{
			DataTable list = Fill("RESERVE",
				"SELECT r.S_RESERVE_NO AS RESERVE_S_RESERVE_NO, p.S_PLAN_NAME AS RESERVE_S_PLAN_NAME, r.N_FACILITY_ID AS RESERVE_N_FACILITY_ID, " +
				"f.S_FACILITY_NAME AS RESERVE_N_FACILITY_NAME, r.S_CHECKIN_DATE AS RESERVE_S_RESERVE_DATE, " +
				"r.D_ENTRY_DATE AS RESERVE_S_ENTRY_DATE, r.N_MEN_NUM AS RESERVE_N_MEN_NUM, r.N_WOMEN_NUM AS RESERVE_N_WOMEN_NUM, " +
				"r.B_CHILD_FLAG AS RESERVE_B_CHILD_FLAG, r.N_ROOM_NUM AS RESERVE_N_ROOM_NUM, r.N_STAY_NUM AS RESERVE_N_STAY_NUM, " +
				"r.S_CHECKIN_TIME AS RESERVE_S_CHECKIN_TIME, ISNULL(f.S_SERVICE_TEXT, '') AS RESERVE_S_SERVICE_TEXT, " +
				"r.S_CANCEL_PRICE AS RESERVE_S_CANCEL_PRICE, r.D_CANCELSTOP_DATE_TIME AS RESERVE_D_CANCELSTOP_DATE_TIME, " +
				"r.S_RESERVE_STATE AS RESERVE_S_RESERVE_STATE " +
				"FROM T_RESERVE r LEFT JOIN T_PLAN p ON p.N_PLAN_ID = r.N_PLAN_ID LEFT JOIN M_FACILITY f ON f.N_FACILITY_ID = r.N_FACILITY_ID " +
				"WHERE r.S_UNIQUE_ID = @id ORDER BY r.S_CHECKIN_DATE DESC, r.S_RESERVE_NO DESC",
				"@id", memberId);
			// Paging is done in memory after all of the member's reservations are read. Offset 10
			// and count 10 copy rows 10 to 19, and an offset past the end gives an empty page.
			DataTable page = list.Clone();
			for (int i = offset; i < list.Rows.Count && i < offset + count; i++) page.ImportRow(list.Rows[i]);

			// DATE and OPTION are not limited to the page. They hold rows for every reservation of
			// the member, and callers match them to page rows by reserve number.
			DataTable date = Fill("DATE",
				"SELECT d.S_RESERVE_NO AS DATE_S_RESERVE_NO, d.S_RESERVE_DATE AS DATE_S_RESERVE_DATE, p.S_PLAN_NAME AS DATE_S_PLAN_NAME, " +
				"p.N_PLAN_CATEGORY_ID AS DATE_S_PLAN_CATEGORY, p.N_BASE_PRICE AS DATE_N_PLAN_BASE_PRICE, p.N_DISP_PRICE AS DATE_N_PLAN_DISP_PRICE, " +
				"d.N_PLAN_STOCK_BASE_PRICE AS DATE_N_PLAN_STOCK_BASE_PRICE, d.N_PLAN_STOCK_DISP_PRICE AS DATE_N_PLAN_STOCK_DISP_PRICE, " +
				"r.N_MEN_NUM AS DATE_N_MEN_NUM, r.N_WOMEN_NUM AS DATE_N_WOMEN_NUM " +
				"FROM T_RESERVE_DATE d JOIN T_RESERVE r ON r.S_RESERVE_NO = d.S_RESERVE_NO LEFT JOIN T_PLAN p ON p.N_PLAN_ID = r.N_PLAN_ID " +
				"WHERE r.S_UNIQUE_ID = @id ORDER BY d.S_RESERVE_NO, d.S_RESERVE_DATE",
				"@id", memberId);
			DataTable option = Fill("OPTION",
				"SELECT o.S_RESERVE_NO AS OPTION_S_RESERVE_NO, o.S_RESERVE_DATE AS OPTION_S_RESERVE_DATE, o.B_OPTION_TYPE AS OPTION_B_OPTION_TYPE, " +
				"m.S_OPTION_NAME AS OPTION_S_OPTION_NAME, m.S_COUNT_TYPE AS OPTION_S_COUNT_TYPE, m.S_PRICE_UNIT AS OPTION_S_PRICE_UNIT, " +
				"o.N_DISP_PRICE AS OPTION_N_STOK_DISP_PRICE, o.N_RESERVE_NUM AS OPTION_N_RESERVE_NUM " +
				"FROM T_RESERVE_OPTION o JOIN T_RESERVE r ON r.S_RESERVE_NO = o.S_RESERVE_NO JOIN T_OPTION m ON m.N_OPTION_ID = o.N_OPTION_ID " +
				"WHERE r.S_UNIQUE_ID = @id ORDER BY o.S_RESERVE_NO, o.S_RESERVE_DATE, o.N_OPTION_ID",
				"@id", memberId);

			DataSet ds = new DataSet();
			ds.Tables.Add(page);
			ds.Tables.Add(date);
			ds.Tables.Add(option);
			return ds;
		}

		/// <summary>会員の同一宿泊日の確定済み予約（FACILITY_NAME, PLAN_NAME）</summary>
		public DataTable CheckSameReserve(string memberId, string checkinDate)
		{
			// checkinDate is compared as text with S_CHECKIN_DATE, which Submit writes as
			// yyyy/MM/dd, so a date in any other form matches nothing. Only reservations in the
			// reserved state count.
			return Fill("SAME",
				"SELECT f.S_FACILITY_NAME AS FACILITY_NAME, p.S_PLAN_NAME AS PLAN_NAME FROM T_RESERVE r " +
				"LEFT JOIN M_FACILITY f ON f.N_FACILITY_ID = r.N_FACILITY_ID LEFT JOIN T_PLAN p ON p.N_PLAN_ID = r.N_PLAN_ID " +
				"WHERE r.S_UNIQUE_ID = @id AND r.S_CHECKIN_DATE = @date AND r.S_RESERVE_STATE = @state ORDER BY r.D_ENTRY_DATE",
				"@id", memberId, "@date", checkinDate, "@state", STATE_RESERVED);
		}
		#endregion

		#region 登録
		/// <summary>
		/// 予約を登録し、予約番号を返す。登録できないときは理由の文字列
		/// （"ブラックリスト状態が ｢利用停止｣ "、"在庫不足"、"重複予約件数オーバー"）を返す。
		/// </summary>
		public string Submit(DataSet ds)
		{
			// Only the first RESERVE row is read. The DataSet may also carry DM, ENQUETE, OPTION
			// and BIRTHDAY tables, each of them optional.
			DataRow rsv = ds.Tables["RESERVE"].Rows[0];
			string member = Convert.ToString(rsv["RESERVE_S_UNIQUE_ID"]);
			int planId = Convert.ToInt32(rsv["RESERVE_N_PLAN_ID"]);
			int roomNum = Convert.ToInt32(rsv["RESERVE_N_ROOM_NUM"]);
			int stayNum = Convert.ToInt32(rsv["RESERVE_N_STAY_COUNT"]);
			DateTime checkin = DateTime.Parse(Convert.ToString(rsv["RESERVE_S_CHECKIN_DATE"]));

			using (SqlConnection con = new SqlConnection(SystemSetup.ConnectionString))
			{
				con.Open();
				// Every check and write below runs on this transaction, so each early return also
				// rolls back the stock taken in earlier passes of the loop.
				SqlTransaction tx = con.BeginTransaction();
				try
				{
					// A member with a T_BLACKLIST row in state "1" is refused before anything is
					// written.
					if (Convert.ToInt32(Scalar(con, tx, "SELECT COUNT(*) FROM T_BLACKLIST WHERE S_UNIQUE_ID = @id AND S_STATE = @st",
						"@id", member, "@st", "1")) > 0)
					{
						tx.Rollback();
						return "ブラックリスト状態が ｢利用停止｣ ";
					}
					// With SAME_DAY_LIMIT at 2, a member who already holds two reserved bookings
					// for the same check-in date gets the limit message. Cancelled and stayed
					// bookings do not count.
					if (Convert.ToInt32(Scalar(con, tx, "SELECT COUNT(*) FROM T_RESERVE WHERE S_UNIQUE_ID = @id AND S_CHECKIN_DATE = @date AND S_RESERVE_STATE = @state",
						"@id", member, "@date", checkin.ToString("yyyy/MM/dd"), "@state", STATE_RESERVED)) >= SAME_DAY_LIMIT)
					{
						tx.Rollback();
						return "重複予約件数オーバー";
					}
					// 宿泊日ごとの在庫を引き当てる
					DataTable prices = new DataTable();
					prices.Columns.Add("DATE", typeof(string));
					prices.Columns.Add("BASE", typeof(int));
					prices.Columns.Add("DISP", typeof(int));
					for (int i = 0; i < stayNum; i++)
					{
						DateTime day = checkin.AddDays(i);
						DataTable st = Fill(con, tx, "STOCK", Stock.SQL_STOCK_OF_DAY, "@plan", planId, "@date", day.Date, "@next", day.Date.AddDays(1));
						// Each night from check-in needs a stock row whose N_REST_NUM is at least
						// the room count. A three-night stay for two rooms checks three days and
						// fails on the first day with fewer than two left.
						if (st.Rows.Count == 0 || Convert.ToInt32(st.Rows[0]["N_REST_NUM"]) < roomNum)
						{
							tx.Rollback();
							return "在庫不足";
						}
						// Stock is taken right after each night's check. If a later night fails,
						// the rollback is what returns the stock for the earlier nights.
						Execute(con, tx, Stock.SQL_TAKE_STOCK, "@num", roomNum, "@plan", planId, "@date", day.Date, "@next", day.Date.AddDays(1));
						prices.Rows.Add(new object[] { day.ToString("yyyy/MM/dd"), st.Rows[0]["N_BASE_PRICE"], st.Rows[0]["N_DISP_PRICE"] });
					}

					// The cancel deadline is set to 18:00 on the day before check-in, and the
					// booking starts in STATE_RESERVED with an empty cancel price.
					Execute(con, tx,
						"INSERT INTO T_RESERVE (S_RESERVE_NO, N_FACILITY_ID, N_PLAN_ID, N_ROOM_ID, N_ROOM_NUM, N_STAY_NUM, N_MEN_NUM, N_WOMEN_NUM, B_CHILD_FLAG, " +
						"S_CHECKIN_DATE, S_CHECKIN_TIME, S_ACCESS_TYPE, S_UNIQUE_ID, S_LASTNAME, S_FIRSTNAME, S_LASTNAME_PRON, S_FIRSTNAME_PRON, S_TEL, S_ZIP_CODE, " +
						"S_ADDRESS1, S_ADDRESS2, S_ADDRESS3, S_ADDRESS4, N_AGE, S_SEX, S_JOB_ID, S_EMAIL, B_MOBILE_FLAG, S_FREE_ANSWER1, S_FREE_ANSWER2, " +
						"S_FREE_ANSWER3, S_FREE_ANSWER4, S_FREE_ANSWER5, S_COOKIE_ID, B_DM_MAIL_FLAG, B_DM_POSTAL_FLAG, S_RESERVE_STATE, S_CANCEL_PRICE, " +
						"D_CANCELSTOP_DATE_TIME, D_ENTRY_DATE, S_UPDATE_USER_ID, S_UPDATE_USER_TYPE, D_UPDATE_DATE) VALUES (@tmp, @fac, @plan, @room, @roomnum, " +
						"@stay, @men, @women, @child, @date, @time, @access, @member, @ln, @fn, @lnp, @fnp, @tel, @zip, @a1, @a2, @a3, @a4, @age, @sex, @job, " +
						"@mail, @mobile, @q1, @q2, @q3, @q4, @q5, @cookie, @dmmail, @dmpost, @state, @cancel, @limit, GETDATE(), @uid, @utype, GETDATE())",
						"@tmp", Guid.NewGuid().ToString("N"), "@fac", rsv["RESERVE_N_FACILITY_ID"], "@plan", planId, "@room", rsv["RESERVE_N_ROOM_ID"],
						"@roomnum", roomNum, "@stay", stayNum, "@men", rsv["RESERVE_N_MEN_NUM"], "@women", rsv["RESERVE_N_WOMEN_NUM"],
						"@child", rsv["RESERVE_B_CHILD"], "@date", checkin.ToString("yyyy/MM/dd"), "@time", rsv["RESERVE_S_CHECKIN_TIME"],
						"@access", rsv["RESERVE_S_ACCESS_TYPE"], "@member", member, "@ln", rsv["RESERVE_S_LASTNAME"], "@fn", rsv["RESERVE_S_FIRSTNAME"],
						"@lnp", rsv["RESERVE_S_LASTNAME_PRON"], "@fnp", rsv["RESERVE_S_FIRSTNAME_PRON"], "@tel", rsv["RESERVE_S_TEL"],
						"@zip", rsv["RESERVE_S_ZIP_CODE"], "@a1", rsv["RESERVE_S_ADDRESS1"], "@a2", rsv["RESERVE_S_ADDRESS2"], "@a3", rsv["RESERVE_S_ADDRESS3"],
						"@a4", rsv["RESERVE_S_ADDRESS4"], "@age", rsv["RESERVE_N_AGE"], "@sex", rsv["RESERVE_S_SEX"], "@job", rsv["RESERVE_S_JOB_ID"],
						"@mail", rsv["RESERVE_S_EMAIL"], "@mobile", rsv["RESERVE_B_MOBILE_FLAG"], "@q1", rsv["RESERVE_S_FREE_ANSWER1"],
						"@q2", rsv["RESERVE_S_FREE_ANSWER2"], "@q3", rsv["RESERVE_S_FREE_ANSWER3"], "@q4", rsv["RESERVE_S_FREE_ANSWER4"],
						"@q5", rsv["RESERVE_S_FREE_ANSWER5"], "@cookie", rsv["RESERVE_S_COOKIE_ID"],
						"@dmmail", Row0(ds, "DM", "DM_B_MAIL_FLAG"), "@dmpost", Row0(ds, "DM", "DM_B_POSTAL_FLAG"), "@state", STATE_RESERVED,
						"@cancel", "", "@limit", checkin.AddDays(-1).Date.AddHours(18), "@uid", rsv["RESERVE_S_UPDATE_USER_ID"],
						"@utype", rsv["RESERVE_S_UPDATE_USER_TYPE"]);
					// The new row's N_RESERVE_ID is read back as the member's highest id. The
					// reserve number is the check-in date as yyMMdd followed by that id padded to
					// six digits, so id 42 ends in 000042, and that number is written into
					// S_RESERVE_NO.
					int id = Convert.ToInt32(Scalar(con, tx, "SELECT MAX(N_RESERVE_ID) FROM T_RESERVE WHERE S_UNIQUE_ID = @id", "@id", member));
					string reserveNo = checkin.ToString("yyMMdd") + id.ToString("000000");
					Execute(con, tx, "UPDATE T_RESERVE SET S_RESERVE_NO = @no WHERE N_RESERVE_ID = @rid", "@no", reserveNo, "@rid", id);

					// Date rows and enquete answers use the final reserve number, so they must
					// come after the update above.
					foreach (DataRow p in prices.Rows)
					{
						Execute(con, tx, "INSERT INTO T_RESERVE_DATE (S_RESERVE_NO, S_RESERVE_DATE, N_PLAN_STOCK_BASE_PRICE, N_PLAN_STOCK_DISP_PRICE) VALUES (@no, @date, @base, @disp)",
							"@no", reserveNo, "@date", p["DATE"], "@base", p["BASE"], "@disp", p["DISP"]);
					}
					if (ds.Tables.Contains("ENQUETE"))
					{
						foreach (DataRow e in ds.Tables["ENQUETE"].Rows)
						{
							Execute(con, tx, "INSERT INTO T_RESERVE_ENQUETE (S_RESERVE_NO, N_ENQUETE_ID, N_ENQUETE_CHOICE_ID, S_ENQUETE_ANSWER_TEXT, S_FREE_TEXT) VALUES (@no, @id, @choice, @text, @free)",
								"@no", reserveNo, "@id", e["ENQUETE_N_ENQUETE_ID"], "@choice", e["ENQUETE_N_ENQUETE_CHOICE_ID"], "@text", e["ENQUETE_S_ENQUETE_ANSWER_TEXT"], "@free", e["ENQUETE_S_FREE_TEXT"]);
						}
					}
					// An option or birthday item that lacks stock, or has no T_OPTION row, undoes
					// the whole reservation, room stock included. It reports the same
					// stock-shortage text as room stock does.
					if (!InsertOptions(con, tx, reserveNo, ds))
					{
						tx.Rollback();
						return "在庫不足";
					}
					tx.Commit();
					return reserveNo;
				}
				catch
				{
					// The inner catch keeps a failing rollback from replacing the first exception,
					// which is then rethrown unchanged.
					try { tx.Rollback(); } catch { }
					throw;
				}
			}
		}

		/// <summary>
		/// 予約のオプションを入れ替える。予約中・宿泊済以外なら "予約状態が｢予約中｣｢宿泊済｣以外のため、オプション変更処理を行わなかった"、
		/// オプションの在庫が足りなければ "在庫不足のため予約変更失敗" を返す。変更できたときは予約番号を返す。
		/// </summary>
		public string UpdateOption(string reserveNo, DataSet ds)
		{
			using (SqlConnection con = new SqlConnection(SystemSetup.ConnectionString))
			{
				con.Open();
				SqlTransaction tx = con.BeginTransaction();
				try
				{
					// A missing reservation yields null, which Convert.ToString turns into an
					// empty string. It therefore gets the state message, not an exception.
					string state = Convert.ToString(Scalar(con, tx, "SELECT S_RESERVE_STATE FROM T_RESERVE WHERE S_RESERVE_NO = @no", "@no", reserveNo));
					if (state != STATE_RESERVED && state != STATE_STAYED)
					{
						tx.Rollback();
						return "予約状態が｢予約中｣｢宿泊済｣以外のため、オプション変更処理を行わなかった";
					}
					// All existing options are deleted first. InsertOption sums reserved
					// quantities from T_RESERVE_OPTION, so after the delete this booking's old
					// quantities no longer count against stock while the new set is checked.
					Execute(con, tx, "DELETE FROM T_RESERVE_OPTION WHERE S_RESERVE_NO = @no", "@no", reserveNo);
					if (!InsertOptions(con, tx, reserveNo, ds))
					{
						tx.Rollback();
						return "在庫不足のため予約変更失敗";
					}
					// ds must contain a RESERVE table. When that table has no rows, the
					// update-user fields are written as empty strings.
					DataRow rsv = ds.Tables["RESERVE"].Rows.Count > 0 ? ds.Tables["RESERVE"].Rows[0] : null;
					Execute(con, tx, "UPDATE T_RESERVE SET S_UPDATE_USER_ID = @uid, S_UPDATE_USER_TYPE = @utype, D_UPDATE_DATE = GETDATE() WHERE S_RESERVE_NO = @no",
						"@uid", rsv == null ? "" : rsv["RESERVE_S_UPDATE_USER_ID"], "@utype", rsv == null ? "" : rsv["RESERVE_S_UPDATE_USER_TYPE"], "@no", reserveNo);
					tx.Commit();
					return reserveNo;
				}
				catch
				{
					try { tx.Rollback(); } catch { }
					throw;
				}
			}
		}

		/// <summary>予約を取り消し、引き当てた在庫を戻す。取り消せたら true</summary>
		public bool Cancel(string reserveNo, string memberId)
		{
			using (SqlConnection con = new SqlConnection(SystemSetup.ConnectionString))
			{
				con.Open();
				SqlTransaction tx = con.BeginTransaction();
				// Filtering by both reserve number and member means another member's number
				// returns false. So does any state other than reserved.
				DataTable r = Fill(con, tx, "RESERVE", "SELECT N_PLAN_ID, N_ROOM_NUM, S_RESERVE_STATE FROM T_RESERVE WHERE S_RESERVE_NO = @no AND S_UNIQUE_ID = @id",
					"@no", reserveNo, "@id", memberId);
				if (r.Rows.Count == 0 || Convert.ToString(r.Rows[0]["S_RESERVE_STATE"]) != STATE_RESERVED)
				{
					tx.Rollback();
					return false;
				}
				// Each booked night gives back the room count: its negative is passed to the same
				// statement Submit uses to take stock, for the plan stored on the reservation.
				foreach (DataRow d in Fill(con, tx, "DATE", "SELECT S_RESERVE_DATE FROM T_RESERVE_DATE WHERE S_RESERVE_NO = @no", "@no", reserveNo).Rows)
				{
					Execute(con, tx, Stock.SQL_TAKE_STOCK, "@num", -Convert.ToInt32(r.Rows[0]["N_ROOM_NUM"]), "@plan", r.Rows[0]["N_PLAN_ID"],
						"@date", DateTime.Parse(Convert.ToString(d["S_RESERVE_DATE"])).Date, "@next", DateTime.Parse(Convert.ToString(d["S_RESERVE_DATE"])).Date.AddDays(1));
				}
				Execute(con, tx, "UPDATE T_RESERVE SET S_RESERVE_STATE = @state, D_UPDATE_DATE = GETDATE() WHERE S_RESERVE_NO = @no",
					"@state", STATE_CANCELED, "@no", reserveNo);
				tx.Commit();
				return true;
			}
		}

		/// <summary>OPTION / BIRTHDAY 表の行を登録する。オプションの在庫が足りなければ false</summary>
		private bool InsertOptions(SqlConnection con, SqlTransaction tx, string reserveNo, DataSet ds)
		{
			// OPTION rows are stored with option type "0" and BIRTHDAY rows with "1". Processing
			// stops at the first item that fails and leaves the rollback to the caller.
			if (ds.Tables.Contains("OPTION"))
			{
				foreach (DataRow o in ds.Tables["OPTION"].Rows)
				{
					if (!InsertOption(con, tx, reserveNo, "0", o["OPTION_S_LODGING_DATE"], o["OPTION_N_OPTION_ID"], o["OPTION_N_COUNT"],
						o["OPTION_S_RESERVATION_TIME"], o["OPTION_S_SUB_QUESTION_ANSWER"], o["OPTION_S_OTHERS_ANSWER"])) return false;
				}
			}
			if (ds.Tables.Contains("BIRTHDAY"))
			{
				foreach (DataRow o in ds.Tables["BIRTHDAY"].Rows)
				{
					if (!InsertOption(con, tx, reserveNo, "1", o["BIRTHDAY_S_LODGING_DATE"], o["BIRTHDAY_N_OPTION_ID"], o["BIRTHDAY_N_COUNT"],
						o["BIRTHDAY_S_RESERVATION_TIME"], o["BIRTHDAY_S_SUB_QUESTION_ANSWER"], o["BIRTHDAY_S_OTHERS_ANSWER"])) return false;
				}
			}
			return true;
		}

		private bool InsertOption(SqlConnection con, SqlTransaction tx, string reserveNo, string type, object date, object optionId, object count,
			object time, object sub, object others)
		{
			// The date is normalized to yyyy/MM/dd so it matches the text held in S_RESERVE_DATE,
			// both in the sum below and in the insert.
			string day = DateTime.Parse(Convert.ToString(date)).ToString("yyyy/MM/dd");
			DataTable m = Fill(con, tx, "OPTION", "SELECT N_DISP_PRICE, N_STOCK_NUM FROM T_OPTION WHERE N_OPTION_ID = @id", "@id", optionId);
			if (m.Rows.Count == 0) return false;
			int taken = Convert.ToInt32(Scalar(con, tx,
				"SELECT ISNULL(SUM(o.N_RESERVE_NUM), 0) FROM T_RESERVE_OPTION o JOIN T_RESERVE r ON r.S_RESERVE_NO = o.S_RESERVE_NO " +
				"WHERE o.N_OPTION_ID = @id AND o.S_RESERVE_DATE = @date AND r.S_RESERVE_STATE = @state",
				"@id", optionId, "@date", day, "@state", STATE_RESERVED));
			int stock = Convert.ToInt32(m.Rows[0]["N_STOCK_NUM"]);
			// A stock of zero or less means no limit is checked. Otherwise the new count must fit:
			// with stock 5 and 3 already reserved, 2 is accepted and 3 is refused.
			if (stock > 0 && taken + Convert.ToInt32(count) > stock) return false;
			// The option's display price at booking time is copied into the booking row.
			Execute(con, tx,
				"INSERT INTO T_RESERVE_OPTION (S_RESERVE_NO, S_RESERVE_DATE, B_OPTION_TYPE, N_OPTION_ID, N_RESERVE_NUM, N_DISP_PRICE, S_RESERVATION_TIME, " +
				"S_SUB_QUESTION_ANSWER, S_OTHERS_ANSWER) VALUES (@no, @date, @type, @id, @num, @price, @time, @sub, @others)",
				"@no", reserveNo, "@date", day, "@type", type, "@id", optionId, "@num", count, "@price", m.Rows[0]["N_DISP_PRICE"],
				"@time", time, "@sub", sub, "@others", others);
			return true;
		}
		#endregion

		#region DB
		/// <summary>
		/// Returns the column from the table's first row, or an empty string when the table is
		/// missing or empty. Submit uses it for the optional DM flags.
		/// </summary>
		private static object Row0(DataSet ds, string table, string column)
		{
			return ds.Tables.Contains(table) && ds.Tables[table].Rows.Count > 0 ? ds.Tables[table].Rows[0][column] : "";
		}

		/// <summary>
		/// Opens its own connection for a single read. The connection is disposed on return, while
		/// the filled table stays usable.
		/// </summary>
		internal static DataTable Fill(string name, string sql, params object[] args)
		{
			using (SqlConnection con = new SqlConnection(SystemSetup.ConnectionString))
			{
				con.Open();
				return Fill(con, null, name, sql, args);
			}
		}

		/// <summary>
		/// The connection is already open, so the adapter leaves it open. The table gets the given
		/// name, which GetDetail and GetListByMember rely on to name their DataSet tables.
		/// </summary>
		internal static DataTable Fill(SqlConnection con, SqlTransaction tx, string name, string sql, params object[] args)
		{
			using (SqlCommand cmd = Command(con, tx, sql, args))
			{
				DataTable dt = new DataTable(name);
				new SqlDataAdapter(cmd).Fill(dt);
				return dt;
			}
		}

		private static object Scalar(SqlConnection con, SqlTransaction tx, string sql, params object[] args)
		{
			using (SqlCommand cmd = Command(con, tx, sql, args)) return cmd.ExecuteScalar();
		}

		private static int Execute(SqlConnection con, SqlTransaction tx, string sql, params object[] args)
		{
			using (SqlCommand cmd = Command(con, tx, sql, args)) return cmd.ExecuteNonQuery();
		}

		private static SqlCommand Command(SqlConnection con, SqlTransaction tx, string sql, object[] args)
		{
			// The transaction must be passed: ADO.NET will not run a command on a connection with
			// a pending local transaction unless the command is enlisted in that transaction.
			SqlCommand cmd = new SqlCommand(sql, con, tx);
			// args alternate between parameter name and value. A trailing name without a value is
			// ignored, null is sent as DBNull.Value, and AddWithValue infers the SQL type from the
			// .NET value.
			for (int i = 0; i + 1 < args.Length; i += 2)
			{
				cmd.Parameters.AddWithValue((string)args[i], args[i + 1] == null ? DBNull.Value : args[i + 1]);
			}
			return cmd;
		}
		#endregion
	}
}
