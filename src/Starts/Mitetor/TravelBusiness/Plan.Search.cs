/*
 * Builds the plan and facility queries behind search results, new-plan listings and the vacancy
 * calendar. Each method creates its own SearchDb, splices the strings returned by db.Add into the
 * SQL text in place of literal values, and runs the finished text through that same instance.
 * Search.PlanCondition appends the shared filter conditions using the same db, so it must receive
 * the instance that will later run the query.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// プラン部ロジック（検索結果のプラン、新着プラン、空室カレンダーの施設情報）
	/// </summary>
	public partial class Plan
	{
		/// <summary>
		/// Ends with a space, so a WHERE clause can follow it directly.
		/// </summary>
		private const string PLAN_COLUMNS =
			"SELECT P.N_FACILITY_ID, P.N_PLAN_ID, P.S_PLAN_NAME, P.N_PLAN_CATEGORY_ID, P.N_LODGING_MIN_NUMBER, P.N_LODGING_MAX_NUMBER," +
			" P.N_BASE_PRICE, P.N_DISP_PRICE FROM T_PLAN P ";

		/// <summary>施設の詳細検索条件に合うプラン（安い順）</summary>
		public DataTable GetSearchPurplePlanList(int facilityId, int lodgNum, int minPrice, int maxPrice, DateTime checkIn, int stayDay,
			string roomClassIdList, string planTypeId, string roomTypeIdList)
		{
			SearchDb db = new SearchDb();
			// Results come cheapest base price first, with ties broken by plan id.
			string sql = PLAN_COLUMNS + "WHERE P.B_PUBLISH = 1 AND P.N_FACILITY_ID = " + db.Add(facilityId) +
				Search.PlanCondition(db, lodgNum, minPrice, maxPrice, checkIn, stayDay, roomClassIdList, planTypeId, roomTypeIdList) +
				" ORDER BY P.N_BASE_PRICE, P.N_PLAN_ID";
			return db.Fill(sql);
		}

		public int GetPlanListCountByFacility(string facilityId)
		{
			SearchDb db = new SearchDb();
			// A null id string converts to 0, and a non-numeric one throws FormatException.
			return Convert.ToInt32(db.Scalar("SELECT COUNT(*) FROM T_PLAN WHERE B_PUBLISH = 1 AND N_FACILITY_ID = " + db.Add(Convert.ToInt32(facilityId))));
		}

		/// <summary>期間内に登録されたプランを持つホテル</summary>
		public DataTable GetNewPlanFacilityList(int messageId, DateTime from, DateTime to, int lodgNum, string roomClassIdList, string planTypeId, string roomTypeIdList)
		{
			SearchDb db = new SearchDb();
			// The site category is fixed at 1. Both entry-date bounds are inclusive, and
			// PlanCondition's text sits inside the EXISTS parentheses, so its conditions apply to
			// the subquery's plans.
			string sql = "SELECT F.N_FACILITY_ID, F.S_FACILITY_NAME, F.N_AREA_ID, A.S_AREA_NAME, F.S_FACILITY_NOTE" +
				" FROM M_FACILITY F INNER JOIN M_AREA A ON A.N_AREA_ID = F.N_AREA_ID WHERE F.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = 1" +
				" AND EXISTS (SELECT * FROM T_PLAN P WHERE P.B_PUBLISH = 1 AND P.N_FACILITY_ID = F.N_FACILITY_ID" +
				" AND P.D_ENTRY_DATE >= " + db.Add(from) + " AND P.D_ENTRY_DATE <= " + db.Add(to) +
				Search.PlanCondition(db, lodgNum, -1, -1, DateTime.MinValue, -1, roomClassIdList, planTypeId, roomTypeIdList) + ")" +
				" ORDER BY F.N_AREA_ID, F.N_FACILITY_ID";
			return db.Fill(sql);
		}

		/// <summary>施設の新着プラン（now までの14日間に登録、新しい順）</summary>
		public DataTable GetNewPlanList(int facilityId, int lodgNum, string roomClassIdList, string planTypeId, string roomTypeIdList, int planCategory, DateTime now)
		{
			SearchDb db = new SearchDb();
			// The window runs from 14 days before now up to now, both ends inclusive; unlike the
			// search list, PlanCondition gets -1 for the prices and the stay and DateTime.MinValue
			// for the check-in.
			string sql = PLAN_COLUMNS + "WHERE P.B_PUBLISH = 1 AND P.N_FACILITY_ID = " + db.Add(facilityId) +
				" AND P.D_ENTRY_DATE >= " + db.Add(now.AddDays(-14)) + " AND P.D_ENTRY_DATE <= " + db.Add(now) +
				Search.PlanCondition(db, lodgNum, -1, -1, DateTime.MinValue, -1, roomClassIdList, planTypeId, roomTypeIdList);
			// A planCategory of -1 means no plan category filter.
			if (planCategory != -1) sql += " AND P.N_PLAN_CATEGORY_ID = " + db.Add(planCategory);
			return db.Fill(sql + " ORDER BY P.D_ENTRY_DATE DESC, P.N_PLAN_ID");
		}

		/// <summary>施設のプランカテゴリ一覧</summary>
		public DataTable GetPlanCategoryListByFacility(int facilityId)
		{
			SearchDb db = new SearchDb();
			// DISTINCT returns each category once, renamed PLAN_CATEGORY_ID.
			return db.Fill("SELECT DISTINCT N_PLAN_CATEGORY_ID AS PLAN_CATEGORY_ID FROM T_PLAN WHERE B_PUBLISH = 1 AND N_FACILITY_ID = " + db.Add(facilityId) + " ORDER BY N_PLAN_CATEGORY_ID");
		}

		/// <summary>空室カレンダー用の施設情報</summary>
		public DataTable GetFacilityInfoByFacilityId(int facilityId)
		{
			SearchDb db = new SearchDb();
			return db.Fill("SELECT S_FACILITY_NAME AS FACILITY_NAME, N_FACILITY_ID AS FACILITY_ID, S_ATTENTION AS ATTENTION, S_CANCEL_ATTENTION AS CANCEL_ATTENTION" +
				" FROM M_FACILITY WHERE N_FACILITY_ID = " + db.Add(facilityId));
		}

		/// <summary>オプションの説明文</summary>
		public DataTable getOptionMsgByID(string optionId)
		{
			SearchDb db = new SearchDb();
			int id;
			// A non-numeric id returns null instead of a table, while a null string converts to 0
			// and is queried as id 0.
			try { id = Convert.ToInt32(optionId); } catch (FormatException) { return null; }
			return db.Fill("SELECT S_OPTION_DESCRIPTION AS option_page_description FROM T_OPTION WHERE N_OPTION_ID = " + db.Add(id));
		}
	}
}
