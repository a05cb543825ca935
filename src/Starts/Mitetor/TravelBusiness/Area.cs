/*
 * Reads area lists and area details. Every list comes from one SQL template that counts published
 * facilities per area, and that count can be narrowed to facilities linked to a plan category.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>エリア</summary>
	public partial class Area
	{
		/// <summary>
		/// The {0} slot takes an extra AND condition, and text put there must end with a space
		/// because GROUP BY follows it directly. Areas with no matching facility are left out,
		/// because the count comes from an inner join.
		/// </summary>
		const string ListWithCount =
			"SELECT A.N_AREA_ID, A.S_AREA_NAME, P.N_PREFECTURE_ID, P.S_PREFECTURE_NAME, COUNT(*) AS N_FACILITY_COUNT " +
			"FROM M_FACILITY F INNER JOIN M_AREA A ON A.N_AREA_ID = F.N_AREA_ID " +
			"INNER JOIN M_PREFECTURE P ON P.N_PREFECTURE_ID = A.N_PREFECTURE_ID " +
			"WHERE F.N_SITE_CATEGORY = @CAT AND F.B_PUBLISH = 1 {0}" +
			"GROUP BY P.N_PREFECTURE_ID, P.S_PREFECTURE_NAME, A.N_AREA_ID, A.S_AREA_NAME " +
			"ORDER BY P.N_PREFECTURE_ID, A.N_AREA_ID";

		/// <summary>エリア一覧 (都道府県・エリア順、掲載施設数つき)</summary>
		public DataTable GetListWithCount(int categoryId)
		{
			return DbAccess.Query(string.Format(ListWithCount, ""), "@CAT", categoryId);
		}

		/// <summary>エリア一覧 (8800円プランを持つ施設の数つき)</summary>
		public DataTable GetListWithCount88(int categoryId)
		{
			// Uses the fixed plan category "0".
			return GetAreaListCountByPlanCategory(categoryId, "0");
		}

		/// <summary>エリア一覧 (指定プランカテゴリを持つ施設の数つき)</summary>
		public DataTable GetAreaListCountByPlanCategory(int categoryId, string planCategory)
		{
			// planCategory must be numeric, or int.Parse throws FormatException before any query
			// runs.
			return DbAccess.Query(string.Format(ListWithCount,
				"AND F.N_FACILITY_ID IN (SELECT N_FACILITY_ID FROM RLT_FACILITY_PLAN_CATEGORY WHERE N_PLAN_CATEGORY_ID = @PCAT) "),
				"@CAT", categoryId, "@PCAT", int.Parse(planCategory));
		}

		/// <summary>エリア詳細 (S_AREA_NAME, S_PREFECTURE_NAME)</summary>
		public DataTable GetDetail(int areaId)
		{
			return DbAccess.Query(
				"SELECT A.N_AREA_ID, A.S_AREA_NAME, P.N_PREFECTURE_ID, P.S_PREFECTURE_NAME FROM M_AREA A " +
				"INNER JOIN M_PREFECTURE P ON P.N_PREFECTURE_ID = A.N_PREFECTURE_ID WHERE A.N_AREA_ID = @AID", "@AID", areaId);
		}
	}
}
