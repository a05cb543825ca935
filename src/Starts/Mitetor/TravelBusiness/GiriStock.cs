/*
 * Fetches last-minute stock rows and decides whether a row is still on sale. Rows feeds both
 * Facility.GetListByGiri and Plan.GetGiriRecommendList, and only the latter also applies OnSale to
 * each row.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// 直前割（ギリギリ）プランの在庫：精算日（N_LIQUIDATION_DATE 日前の S_LIQUIDATION_TIME "HHMM"）を持つ掲載プランの、
	/// サイト区分の掲載施設の from～to の在庫行（1 行 = プラン・日・人数）。
	/// </summary>
	internal static class GiriStock
	{
		internal static DataTable Rows(int siteCategory, DateTime from, DateTime to)
		{
			// The upper bound is the day after to and is exclusive, so all of to is included
			// whatever time part D_DATE carries. Rows are ordered by date first, so a caller that
			// keeps the first row per plan or facility gets its earliest date.
			return DbAccess.Query(
				"SELECT S.D_DATE, S.N_LODGING_NUM, S.N_STOCK, S.N_BASE_PRICE AS N_STOCK_BASE_PRICE, S.N_DISP_PRICE AS N_PLAN_STOCK_DISP_PRICE, " +
				"P.N_PLAN_ID, P.S_PLAN_NAME, P.N_NORMAL_PRICE, P.N_BASE_PRICE, P.N_DISP_PRICE, P.N_LODGING_MIN_NUMBER, P.N_LODGING_MAX_NUMBER, " +
				"P.N_LIQUIDATION_DATE, P.S_LIQUIDATION_TIME, P.N_ROOM_TYPE_ID, F.N_FACILITY_ID, F.S_FACILITY_NAME, F.N_AREA_ID, A.S_AREA_NAME " +
				"FROM T_STOCK S INNER JOIN T_PLAN P ON P.N_PLAN_ID = S.N_PLAN_ID INNER JOIN M_FACILITY F ON F.N_FACILITY_ID = P.N_FACILITY_ID " +
				"INNER JOIN M_AREA A ON A.N_AREA_ID = F.N_AREA_ID " +
				"WHERE P.B_PUBLISH = 1 AND F.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = @CAT AND P.N_LIQUIDATION_DATE IS NOT NULL " +
				"AND S.D_DATE >= @FROM AND S.D_DATE < @TO ORDER BY S.D_DATE, F.N_FACILITY_ID, P.N_PLAN_ID, S.N_LODGING_NUM",
				"@CAT", siteCategory, "@FROM", from.Date, "@TO", to.Date.AddDays(1));
		}

		/// <summary>その日の精算時刻を過ぎていなければ true</summary>
		internal static bool OnSale(DataRow r, DateTime now)
		{
			// Pads short times, so "930" becomes "0930".
			string hhmm = Convert.ToString(r["S_LIQUIDATION_TIME"]).PadLeft(4, '0');
			// The deadline is the stay date minus N_LIQUIDATION_DATE days, plus HH hours and MM
			// minutes: for a stay on day D with 1 and "1800", sale ends at 18:00 on day D-1.
			DateTime limit = ((DateTime)r["D_DATE"]).Date.AddDays(-Convert.ToInt32(r["N_LIQUIDATION_DATE"]))
				.AddHours(int.Parse(hhmm.Substring(0, 2))).AddMinutes(int.Parse(hhmm.Substring(2, 2)));
			// At the exact deadline the row no longer counts as on sale.
			return now < limit;
		}
	}
}
