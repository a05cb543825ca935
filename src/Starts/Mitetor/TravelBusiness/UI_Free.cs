/*
 * Loads the data for a plan detail page: the facility with its area and prefecture, one plan, the
 * facility's stay options, and a plan keyword. Each method builds its SQL with a new SearchDb and
 * returns the filled table or value, and preview widens what is returned.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// 憧れステイ（プランカテゴリ 5）のプラン詳細画面ロジック
	/// </summary>
	public partial class UI_Free
	{
		public DataTable GetFacilityInfo(int facilityId)
		{
			SearchDb db = new SearchDb();
			// The inner joins drop a facility whose area or prefecture row is missing, so the
			// table can be empty.
			return db.Fill("SELECT F.N_FACILITY_ID AS FACILITY_ID, F.S_FACILITY_NAME AS FACILITY_NAME, R.S_PREFECTURE_NAME AS PREFECTURE_NAME, A.S_AREA_NAME AS AREA_NAME" +
				" FROM M_FACILITY F INNER JOIN M_AREA A ON A.N_AREA_ID = F.N_AREA_ID INNER JOIN M_PREFECTURE R ON R.N_PREFECTURE_ID = A.N_PREFECTURE_ID" +
				" WHERE F.N_FACILITY_ID = " + db.Add(facilityId));
		}

		/// <summary>プラン（preview でなければ公開中のものだけ）。WAGAMAMA_TEXT は呼び出し側が書き込む</summary>
		public DataTable GetPlanInfo(int planId, int lodgNum, bool preview)
		{
			SearchDb db = new SearchDb();
			string sql = "SELECT P.N_PLAN_ID AS PLAN_ID, P.S_PLAN_NAME AS PLAN_NAME, P.S_PLAN_DETAIL AS PLAN_DETAIL, ISNULL(P.S_ROOM_NAME, R.S_ROOM_TYPE_NAME) AS ROOM_NAME," +
				" P.N_LODGING_MIN_NUMBER AS LODGING_MIN_NUMBER, P.N_LODGING_MAX_NUMBER AS LODGING_MAX_NUMBER," +
				" P.N_BASE_PRICE AS BASE_PRICE, P.N_DISP_PRICE AS DISP_PRICE FROM T_PLAN P LEFT JOIN M_ROOM_TYPE R ON R.N_ROOM_TYPE_ID = P.N_ROOM_TYPE_ID WHERE P.N_PLAN_ID = " + db.Add(planId);
			if (!preview) sql += " AND P.B_PUBLISH = 1";
			DataTable dt = db.Fill(sql);
			// Added empty with object type, so every row holds DBNull until the caller writes it.
			dt.Columns.Add("WAGAMAMA_TEXT", typeof(object));
			return dt;
		}

		/// <summary>施設の宿泊オプション（preview でなければ準備中を除く）</summary>
		public DataTable GetOptionInfo(int facilityId, int planId, bool preview)
		{
			SearchDb db = new SearchDb();
			string sql = "SELECT O.N_OPTION_ID AS OPTION_ID, O.S_OPTION_NAME AS OPTION_NAME, O.N_DISP_PRICE AS OPTION_PRICE, O.S_OPTION_DETAIL AS OPTION_DETAIL" +
				" FROM T_OPTION O WHERE O.N_FACILITY_ID = " + db.Add(facilityId) + " AND O.B_OPTION_TYPE = '0'";
			if (!preview) sql += " AND O.B_SALE_STATE <> '2'";
			return db.Fill(sql + " ORDER BY O.N_OPTION_ID");
		}

		public object GetWagamamaKeyword(int planId)
		{
			SearchDb db = new SearchDb();
			// Returns the first row's keyword, or null when the plan has no row, or DBNull when
			// the stored keyword is NULL.
			return db.Scalar("SELECT S_WAGAMAMA_KEYWORD FROM T_PLAN_WAGAMAMA WHERE N_PLAN_ID = " + db.Add(planId));
		}
	}
}
