/*
 * Builds SQL for facility and plan searches and for the option lists of the detailed search form,
 * running each query through a new SearchDb. Values are registered with db.Add or db.AddList, and
 * the text those return is spliced into the SQL where the value belongs, so the same db instance
 * must run the finished query. Paged methods fetch the full result and cut the page with
 * SearchDb.Page. Each count method calls its list method with start 0 and int.MaxValue and counts
 * the rows. PlanCondition holds the per-plan filters used by the detailed search.
 */
using System;
using System.Data;
using System.Text;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// 検索ロジック（施設・プラン検索、詳細検索の条件リスト）
	/// </summary>
	public partial class Search
	{
		/// <summary>GetFacilityListByCategory の並び順</summary>
		public enum SortKeyGetFacilityListByCategory
		{
			None = 0
		}

		/// <summary>GetPlanListBySearch の並び順（0 地域、1 施設、2 料金）</summary>
		public enum SortKeyGetPlanListBySearch
		{
			Area = 0,
			Facility = 1,
			Price = 2
		}

		/// <summary>
		/// Shared column list and area join for the facility lists. Callers append a WHERE clause
		/// directly, which works because the text ends in a space.
		/// </summary>
		private const string FACILITY_COLUMNS =
			"SELECT F.N_FACILITY_ID, F.S_FACILITY_NAME, F.N_AREA_ID, A.S_AREA_NAME, F.S_FACILITY_NOTE " +
			"FROM M_FACILITY F INNER JOIN M_AREA A ON A.N_AREA_ID = F.N_AREA_ID ";

		#region 施設検索（エリア・都道府県・宿泊日・カテゴリ）
		public int GetFacilityCountByPrefecture(int categoryId, int prefectureId)
		{
			// The count loads every matching row, so counts and pages always come from the same
			// query.
			return GetFacilityListByPrefecture(categoryId, prefectureId, 0, int.MaxValue).Rows.Count;
		}

		public DataTable GetFacilityListByPrefecture(int categoryId, int prefectureId, int startIndex, int maxCount)
		{
			SearchDb db = new SearchDb();
			string sql = FACILITY_COLUMNS + "WHERE F.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = " + db.Add(categoryId) +
				" AND A.N_PREFECTURE_ID = " + db.Add(prefectureId) + " ORDER BY F.N_AREA_ID, F.N_FACILITY_ID";
			return SearchDb.Page(db.Fill(sql), startIndex, maxCount);
		}

		public int GetFacilityCountByArea(int categoryId, int areaId)
		{
			return GetFacilityListByArea(categoryId, areaId, 0, int.MaxValue).Rows.Count;
		}

		public DataTable GetFacilityListByArea(int categoryId, int areaId, int startIndex, int maxCount)
		{
			SearchDb db = new SearchDb();
			string sql = FACILITY_COLUMNS + "WHERE F.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = " + db.Add(categoryId) +
				" AND F.N_AREA_ID = " + db.Add(areaId) + " ORDER BY F.N_FACILITY_ID";
			return SearchDb.Page(db.Fill(sql), startIndex, maxCount);
		}

		/// <summary>宿泊日に空室（在庫）のある施設</summary>
		public int GetFacilityCountByCheckin(int categoryId, DateTime checkin)
		{
			return GetFacilityListByCheckin(categoryId, checkin, 0, int.MaxValue).Rows.Count;
		}

		public DataTable GetFacilityListByCheckin(int categoryId, DateTime checkin, int startIndex, int maxCount)
		{
			SearchDb db = new SearchDb();
			// A facility qualifies when any published plan has a stock row on the check-in day
			// with N_STOCK above zero. The half-open day range also matches D_DATE values that
			// carry a time part.
			string sql = FACILITY_COLUMNS + "WHERE F.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = " + db.Add(categoryId) +
				" AND EXISTS (SELECT * FROM T_PLAN P INNER JOIN T_STOCK S ON S.N_PLAN_ID = P.N_PLAN_ID" +
				" WHERE P.B_PUBLISH = 1 AND P.N_FACILITY_ID = F.N_FACILITY_ID AND S.D_DATE >= " + db.Add(checkin.Date) + " AND S.D_DATE < " + db.Add(checkin.Date.AddDays(1)) + " AND S.N_STOCK > 0)" +
				" ORDER BY F.N_AREA_ID, F.N_FACILITY_ID";
			return SearchDb.Page(db.Fill(sql), startIndex, maxCount);
		}

		public int GetFacilityCountByCategory(int categoryId)
		{
			return GetFacilityListByCategory(categoryId, SortKeyGetFacilityListByCategory.None, 0, int.MaxValue).Rows.Count;
		}

		public DataTable GetFacilityListByCategory(int categoryId, SortKeyGetFacilityListByCategory sortKey, int startIndex, int maxCount)
		{
			SearchDb db = new SearchDb();
			string sql = FACILITY_COLUMNS + "WHERE F.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = " + db.Add(categoryId) +
				" ORDER BY A.N_PREFECTURE_ID, F.N_AREA_ID, F.N_FACILITY_ID";
			return SearchDb.Page(db.Fill(sql), startIndex, maxCount);
		}
		#endregion

		#region プラン検索（宿泊日・人数・プランタイプ・料金）
		public int GetPlanCountBySearch(int categoryId, int num, DateTime date, int planTypeId, int fromPrice, int toPrice)
		{
			return GetPlanListBySearch(categoryId, num, date, planTypeId, fromPrice, toPrice, SortKeyGetPlanListBySearch.Area, 0, int.MaxValue).Rows.Count;
		}

		public DataTable GetPlanListBySearch(int categoryId, int num, DateTime date, int planTypeId, int fromPrice, int toPrice,
			SortKeyGetPlanListBySearch sortKey, int startIndex, int maxCount)
		{
			SearchDb db = new SearchDb();
			// Joining T_STOCK gives one row per matching stock row, so the result lists plan
			// nights with their stock prices, not plan masters.
			StringBuilder sql = new StringBuilder(
				"SELECT P.N_PLAN_ID, P.S_PLAN_NAME, F.N_AREA_ID, A.S_AREA_NAME, F.N_FACILITY_ID, F.S_FACILITY_NAME," +
				" S.N_BASE_PRICE, S.N_DISP_PRICE, P.S_PLAN_DETAIL" +
				" FROM T_PLAN P INNER JOIN M_FACILITY F ON F.N_FACILITY_ID = P.N_FACILITY_ID" +
				" INNER JOIN M_AREA A ON A.N_AREA_ID = F.N_AREA_ID" +
				" INNER JOIN T_STOCK S ON S.N_PLAN_ID = P.N_PLAN_ID" +
				" WHERE P.B_PUBLISH = 1 AND F.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = ");
			sql.Append(db.Add(categoryId));
			sql.Append(" AND S.D_DATE >= " + db.Add(date.Date) + " AND S.D_DATE < " + db.Add(date.Date.AddDays(1)));
			// num must equal the stock row's lodging number exactly; unlike the filters below, it
			// has no -1 setting.
			sql.Append(" AND S.N_LODGING_NUM = " + db.Add(num));
			sql.Append(" AND S.N_STOCK > 0");
			if (planTypeId != -1) sql.Append(" AND P.N_PLAN_TYPE_ID = " + db.Add(planTypeId));
			// -1 leaves each optional filter out. The price bounds apply to the stock's base price
			// and include both ends.
			if (fromPrice != -1) sql.Append(" AND S.N_BASE_PRICE >= " + db.Add(fromPrice));
			if (toPrice != -1) sql.Append(" AND S.N_BASE_PRICE <= " + db.Add(toPrice));
			switch (sortKey)
			{
				case SortKeyGetPlanListBySearch.Facility:
					sql.Append(" ORDER BY F.N_FACILITY_ID, P.N_PLAN_ID");
					break;
				case SortKeyGetPlanListBySearch.Price:
					sql.Append(" ORDER BY S.N_BASE_PRICE, P.N_PLAN_ID");
					break;
				// Any sort key other than Facility or Price, Area included, orders by prefecture,
				// area and plan.
				default:
					sql.Append(" ORDER BY A.N_PREFECTURE_ID, F.N_AREA_ID, P.N_PLAN_ID");
					break;
			}
			return SearchDb.Page(db.Fill(sql.ToString()), startIndex, maxCount);
		}
		#endregion

		#region 詳細検索の条件リスト
		public DataTable GetPrefectureList()
		{
			return new SearchDb().Fill("SELECT N_PREFECTURE_ID AS PREFECTURE_ID, S_PREFECTURE_NAME AS PREFECTURE_NAME FROM M_PREFECTURE ORDER BY N_PREFECTURE_ID");
		}

		/// <summary>都道府県のエリア一覧（areaId 指定時はそのエリア）。AREA_NAME は掲載ホテル数つき</summary>
		public DataTable GetAreaIdList(string prefectureId, string areaId)
		{
			SearchDb db = new SearchDb();
			// FACILITY_COUNT counts only published facilities of site category 1, whatever
			// category the page shows.
			string sql = "SELECT A.N_AREA_ID AS AREA_ID, A.S_AREA_NAME AS AREA_NAME_ONLY," +
				" (SELECT COUNT(*) FROM M_FACILITY F WHERE F.N_AREA_ID = A.N_AREA_ID AND F.N_SITE_CATEGORY = 1 AND F.B_PUBLISH = 1) AS FACILITY_COUNT" +
				" FROM M_AREA A WHERE A.N_PREFECTURE_ID = " + db.Add(Convert.ToInt32(prefectureId));
			// A null, empty or -1 areaId lists every area of the prefecture.
			if (areaId != null && areaId != "-1" && areaId != "") sql += " AND A.N_AREA_ID = " + db.Add(Convert.ToInt32(areaId));
			DataTable dt = db.Fill(sql + " ORDER BY A.N_AREA_ID");
			dt.Columns.Add("AREA_NAME", typeof(string));
			// AREA_NAME appends the count in parentheses, so an area with 3 facilities shows its
			// name followed by (3).
			foreach (DataRow dr in dt.Rows) dr["AREA_NAME"] = dr["AREA_NAME_ONLY"] + "(" + dr["FACILITY_COUNT"] + ")";
			return dt;
		}

		public string GetPrefectureName(string prefectureId)
		{
			SearchDb db = new SearchDb();
			return Convert.ToString(db.Scalar("SELECT S_PREFECTURE_NAME FROM M_PREFECTURE WHERE N_PREFECTURE_ID = " + db.Add(Convert.ToInt32(prefectureId))));
		}

		/// <summary>エリア名（カンマ区切りのIDなら「、」区切りの名前）</summary>
		public string GetAreaName(string areaIdList)
		{
			SearchDb db = new SearchDb();
			// A null list from AddList returns an empty string without running any query.
			// Otherwise the names are joined with an ideographic comma, in area id order.
			string list = db.AddList(areaIdList);
			if (list == null) return "";
			StringBuilder sb = new StringBuilder();
			foreach (DataRow dr in db.Fill("SELECT S_AREA_NAME FROM M_AREA WHERE N_AREA_ID IN (" + list + ") ORDER BY N_AREA_ID").Rows)
			{
				if (sb.Length > 0) sb.Append("、");
				sb.Append(dr["S_AREA_NAME"]);
			}
			return sb.ToString();
		}

		public DataTable GetRoomClassList()
		{
			return new SearchDb().Fill("SELECT N_ROOM_CLASS_ID AS ROOM_CLASS_ID, S_ROOM_CLASS_NAME AS ROOM_TYPE FROM M_ROOM_CLASS ORDER BY N_ROOM_CLASS_ID");
		}

		public DataTable GetPlanTypeList()
		{
			return new SearchDb().Fill("SELECT N_PLAN_TYPE_ID AS PLAN_TYPE_ID, S_PLAN_TYPE_NAME AS PLAN_TYPE_NAME FROM M_PLAN_TYPE ORDER BY N_PLAN_TYPE_ID");
		}

		public DataTable GetRoomTypeList(string roomClassId)
		{
			SearchDb db = new SearchDb();
			string sql = "SELECT N_ROOM_TYPE_ID AS ROOM_TYPE_ID, S_ROOM_TYPE_NAME AS ROOM_TYPE_NAME FROM M_ROOM_TYPE";
			// A null or -1 roomClassId lists every room type.
			if (roomClassId != null && roomClassId != "-1") sql += " WHERE N_ROOM_CLASS_ID = " + db.Add(Convert.ToInt32(roomClassId));
			return db.Fill(sql + " ORDER BY N_ROOM_TYPE_ID");
		}
		#endregion

		#region ホテル一覧（都道府県・エリア）
		public DataTable GetFacilityRsltList(int categoryId, string prefectureId, string areaId)
		{
			SearchDb db = new SearchDb();
			string sql = FACILITY_COLUMNS + "WHERE F.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = " + db.Add(categoryId);
			// An area id other than -1 takes priority over the prefecture, and with both at -1
			// every published facility of the category is listed. Any other value must be numeric.
			if (areaId != "-1") sql += " AND F.N_AREA_ID = " + db.Add(Convert.ToInt32(areaId));
			else if (prefectureId != "-1") sql += " AND A.N_PREFECTURE_ID = " + db.Add(Convert.ToInt32(prefectureId));
			return db.Fill(sql + " ORDER BY F.N_AREA_ID, F.N_FACILITY_ID");
		}
		#endregion

		#region 詳細検索結果（Search_Purple）
		/// <summary>条件に合うプランを持つホテル（checkIn が MinValue なら日付指定なし）</summary>
		public DataTable GetSearchPurpleFacilityList(int page, string areaIdList, DateTime checkIn, int stayDay, int lodgNum,
			int minPrice, int maxPrice, string roomClassIdList, string planTypeId, string roomTypeIdList)
		{
			SearchDb db = new SearchDb();
			// This search always uses site category 1. A facility appears only when at least one
			// of its plans meets every condition from PlanCondition.
			string sql = FACILITY_COLUMNS + "WHERE F.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = 1";
			string areas = db.AddList(areaIdList);
			if (areas != null) sql += " AND F.N_AREA_ID IN (" + areas + ")";
			sql += " AND EXISTS (SELECT * FROM T_PLAN P WHERE P.B_PUBLISH = 1 AND P.N_FACILITY_ID = F.N_FACILITY_ID" +
				PlanCondition(db, lodgNum, minPrice, maxPrice, checkIn, stayDay, roomClassIdList, planTypeId, roomTypeIdList) + ")";
			return db.Fill(sql + " ORDER BY F.N_AREA_ID, F.N_FACILITY_ID");
		}

		/// <summary>プラン P に対する詳細検索条件（-1 は条件なし）</summary>
		internal static string PlanCondition(SearchDb db, int lodgNum, int minPrice, int maxPrice, DateTime checkIn, int stayDay,
			string roomClassIdList, string planTypeId, string roomTypeIdList)
		{
			StringBuilder sql = new StringBuilder();
			if (lodgNum != -1)
			{
				string num = db.Add(lodgNum);
				sql.Append(" AND P.N_LODGING_MIN_NUMBER <= " + num + " AND P.N_LODGING_MAX_NUMBER >= " + num);
			}
			// minPrice filters only when it is above zero, so 0 and -1 both mean no lower bound;
			// maxPrice is skipped only for -1. Both bounds apply to the plan's base price.
			if (minPrice > 0) sql.Append(" AND P.N_BASE_PRICE >= " + db.Add(minPrice));
			if (maxPrice != -1) sql.Append(" AND P.N_BASE_PRICE <= " + db.Add(maxPrice));
			string classes = db.AddList(roomClassIdList);
			// Room classes are matched through the room types that belong to them, since a plan
			// records only its room type.
			if (classes != null) sql.Append(" AND P.N_ROOM_TYPE_ID IN (SELECT N_ROOM_TYPE_ID FROM M_ROOM_TYPE WHERE N_ROOM_CLASS_ID IN (" + classes + "))");
			if (planTypeId != null && planTypeId != "-1" && planTypeId != "") sql.Append(" AND P.N_PLAN_TYPE_ID = " + db.Add(Convert.ToInt32(planTypeId)));
			string types = db.AddList(roomTypeIdList);
			if (types != null) sql.Append(" AND P.N_ROOM_TYPE_ID IN (" + types + ")");
			if (checkIn != DateTime.MinValue)
			{
				// Counts the distinct nights with stock from check-in onward and requires that
				// count to equal nights, so every night must be open. A two-night stay from day D
				// needs stock on D and on D+1, and a stayDay below 1 is treated as one night.
				int nights = stayDay < 1 ? 1 : stayDay;
				sql.Append(" AND (SELECT COUNT(DISTINCT S.D_DATE) FROM T_STOCK S WHERE S.N_PLAN_ID = P.N_PLAN_ID AND S.N_STOCK > 0" +
					" AND S.D_DATE >= " + db.Add(checkIn.Date) + " AND S.D_DATE < " + db.Add(checkIn.Date.AddDays(nights)));
				// When a guest count is given, only stock rows for that exact lodging number count
				// toward the nights.
				if (lodgNum != -1) sql.Append(" AND S.N_LODGING_NUM = " + db.Add(lodgNum));
				sql.Append(") = " + db.Add(nights));
			}
			return sql.ToString();
		}
		#endregion

		#region カテゴリ別プラン（8800・シングル・ガールズ・憧れステイ）
		public DataTable GetEachPackageAreaSrchRslt(int categoryId, string prefectureId, string areaId, string planCategory)
		{
			SearchDb db = new SearchDb();
			string sql = FACILITY_COLUMNS + "WHERE F.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = " + db.Add(categoryId) +
				" AND EXISTS (SELECT * FROM T_PLAN P WHERE P.B_PUBLISH = 1 AND P.N_FACILITY_ID = F.N_FACILITY_ID AND P.N_PLAN_CATEGORY_ID = " + db.Add(Convert.ToInt32(planCategory)) + ")";
			// An area list takes priority over the prefecture. With no area list and prefecture
			// -1, the whole category is searched.
			string areas = db.AddList(areaId);
			if (areas != null) sql += " AND F.N_AREA_ID IN (" + areas + ")";
			else if (prefectureId != "-1") sql += " AND A.N_PREFECTURE_ID = " + db.Add(Convert.ToInt32(prefectureId));
			return db.Fill(sql + " ORDER BY F.N_AREA_ID, F.N_FACILITY_ID");
		}

		/// <summary>宿泊日にプランカテゴリの空室がある施設のエリア</summary>
		public DataTable GetAreaListByEachPlanCategory(int categoryId, DateTime stayDay, string planCategory)
		{
			SearchDb db = new SearchDb();
			// COUNT(DISTINCT) is needed because the plan and stock joins repeat a facility once
			// per plan and stock row.
			string sql = "SELECT A.N_AREA_ID, A.S_AREA_NAME, COUNT(DISTINCT F.N_FACILITY_ID) AS N_FACILITY_COUNT" +
				" FROM M_AREA A INNER JOIN M_FACILITY F ON F.N_AREA_ID = A.N_AREA_ID" +
				" INNER JOIN T_PLAN P ON P.N_FACILITY_ID = F.N_FACILITY_ID INNER JOIN T_STOCK S ON S.N_PLAN_ID = P.N_PLAN_ID" +
				" WHERE F.B_PUBLISH = 1 AND P.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = " + db.Add(categoryId) + " AND P.N_PLAN_CATEGORY_ID = " + db.Add(Convert.ToInt32(planCategory)) +
				" AND S.D_DATE >= " + db.Add(stayDay.Date) + " AND S.D_DATE < " + db.Add(stayDay.Date.AddDays(1)) + " AND S.N_STOCK > 0" +
				" GROUP BY A.N_AREA_ID, A.S_AREA_NAME ORDER BY A.N_AREA_ID";
			return db.Fill(sql);
		}

		/// <summary>宿泊日にプランカテゴリの空室がある施設（プランのグレード最小・最大と件数つき）</summary>
		public DataTable GetFacilityListByEachPlanCategory(int categoryId, DateTime stayDay, string planCategory)
		{
			SearchDb db = new SearchDb();
			// Grade minimum, maximum and plan count are worked out over plans that have stock on
			// the day, with the count made distinct for the same reason of repeated stock rows.
			string sql = "SELECT F.N_FACILITY_ID, F.S_FACILITY_NAME, F.N_AREA_ID, A.S_AREA_NAME," +
				" MIN(P.N_PLAN_GRADE) AS N_PLAN_GRADE_MIN, MAX(P.N_PLAN_GRADE) AS N_PLAN_GRADE_MAX, COUNT(DISTINCT P.N_PLAN_ID) AS N_PLAN_COUNT" +
				" FROM M_FACILITY F INNER JOIN M_AREA A ON A.N_AREA_ID = F.N_AREA_ID" +
				" INNER JOIN T_PLAN P ON P.N_FACILITY_ID = F.N_FACILITY_ID INNER JOIN T_STOCK S ON S.N_PLAN_ID = P.N_PLAN_ID" +
				" WHERE F.B_PUBLISH = 1 AND P.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = " + db.Add(categoryId) + " AND P.N_PLAN_CATEGORY_ID = " + db.Add(Convert.ToInt32(planCategory)) +
				" AND S.D_DATE >= " + db.Add(stayDay.Date) + " AND S.D_DATE < " + db.Add(stayDay.Date.AddDays(1)) + " AND S.N_STOCK > 0" +
				" GROUP BY F.N_FACILITY_ID, F.S_FACILITY_NAME, F.N_AREA_ID, A.S_AREA_NAME ORDER BY F.N_AREA_ID, F.N_FACILITY_ID";
			return db.Fill(sql);
		}

		public string GetHappyPriceNameByFacilityId(string facilityId)
		{
			SearchDb db = new SearchDb();
			// TOP 1 ordered by N_HAPPY_ID takes the lowest-id entry. When there is no row,
			// Convert.ToString gives an empty string.
			return Convert.ToString(db.Scalar("SELECT TOP 1 S_HAPPY_PRICE_NAME FROM T_HAPPY WHERE N_FACILITY_ID = " + db.Add(Convert.ToInt32(facilityId)) + " ORDER BY N_HAPPY_ID"));
		}

		/// <summary>宿泊日に空室のあるプランカテゴリのプランタイプ名（「/」区切り）</summary>
		public string GetPlanTypeByFacilityId(string facilityId, int categoryId, DateTime stayDay, string planCategory)
		{
			SearchDb db = new SearchDb();
			// DISTINCT keeps each plan type once even when it has several plans or stock rows. The
			// names are joined with "/", so two types give "A/B".
			string sql = "SELECT DISTINCT T.N_PLAN_TYPE_ID, T.S_PLAN_TYPE_NAME FROM T_PLAN P" +
				" INNER JOIN M_PLAN_TYPE T ON T.N_PLAN_TYPE_ID = P.N_PLAN_TYPE_ID INNER JOIN T_STOCK S ON S.N_PLAN_ID = P.N_PLAN_ID" +
				" WHERE P.B_PUBLISH = 1 AND P.N_FACILITY_ID = " + db.Add(Convert.ToInt32(facilityId)) + " AND P.N_PLAN_CATEGORY_ID = " + db.Add(Convert.ToInt32(planCategory)) +
				" AND S.D_DATE >= " + db.Add(stayDay.Date) + " AND S.D_DATE < " + db.Add(stayDay.Date.AddDays(1)) + " AND S.N_STOCK > 0 ORDER BY T.N_PLAN_TYPE_ID";
			StringBuilder sb = new StringBuilder();
			foreach (DataRow dr in db.Fill(sql).Rows)
			{
				if (sb.Length > 0) sb.Append("/");
				sb.Append(dr["S_PLAN_TYPE_NAME"]);
			}
			return sb.ToString();
		}
		#endregion
	}
}
