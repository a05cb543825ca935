/*
 * Reads facility details and rankings and records page views, each through DbAccess with named
 * parameters.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>施設</summary>
	public partial class Facility
	{
		/// <summary>施設詳細 (S_FACILITY_NAME, N_AREA_ID, S_ADMIN_CATEGORY ...)</summary>
		public DataTable GetDetail(int facilityId)
		{
			// S_TRAFFIC is returned as S_ACCESS_TEXT and S_ADDRESS as S_ADDRESS1, while S_ADDRESS2
			// to S_ADDRESS4 are always empty strings; an unknown id gives zero rows.
			return DbAccess.Query(
				"SELECT N_FACILITY_ID, S_FACILITY_NAME, N_AREA_ID, N_SITE_CATEGORY, S_ADMIN_CATEGORY, S_FACILITY_NOTE, " +
				"S_TEL, S_ATTENTION, B_HOTEL_TAX, B_ONSEN_TAX, S_PARKING, S_SERVICE_TEXT, S_TRAFFIC AS S_ACCESS_TEXT, " +
				"S_ADDRESS AS S_ADDRESS1, '' AS S_ADDRESS2, '' AS S_ADDRESS3, '' AS S_ADDRESS4 " +
				"FROM M_FACILITY WHERE N_FACILITY_ID = @FID", "@FID", facilityId);
		}

		/// <summary>サイト区分 (1 ホテル / 2 温泉 / 3 リゾート) のランキング順の施設</summary>
		public DataTable GetListByRank(int siteCategory)
		{
			// Only facilities with a T_RANKING row for the category appear, lowest N_RANK first.
			return DbAccess.Query(
				"SELECT F.N_FACILITY_ID, F.S_FACILITY_NAME, R.N_RANK FROM T_RANKING R " +
				"INNER JOIN M_FACILITY F ON F.N_FACILITY_ID = R.N_FACILITY_ID " +
				"WHERE R.N_SITE_CATEGORY = @CAT ORDER BY R.N_RANK", "@CAT", siteCategory);
		}

		/// <summary>施設の閲覧ログを記録する</summary>
		public void InsertFacilityViewLog(int facilityId, bool preview)
		{
			// The view is stamped with the web server's local time, not the database clock.
			DbAccess.Execute(
				"INSERT INTO T_FACILITY_VIEW_LOG (N_FACILITY_ID, D_VIEW_DATE, B_PREVIEW) VALUES (@FID, @DATE, @PRE)",
				"@FID", facilityId, "@DATE", DateTime.Now, "@PRE", preview);
		}

		/// <summary>施設がプランカテゴリを持つか</summary>
		public bool Exist_RLT_FACILITY_PLAN_CATEGORY(int facilityId, string planCategoryId)
		{
			// planCategoryId must parse as an int, or FormatException is thrown before the query
			// runs.
			object n = DbAccess.Scalar(
				"SELECT COUNT(*) FROM RLT_FACILITY_PLAN_CATEGORY WHERE N_FACILITY_ID = @FID AND N_PLAN_CATEGORY_ID = @PCAT",
				"@FID", facilityId, "@PCAT", int.Parse(planCategoryId));
			return Convert.ToInt32(n) > 0;
		}
	}
}
