/*
 * Turns last-minute stock rows for a site category into a list of bookable plan nights. Rows come
 * from GiriStock.Rows for a date range. A row is kept only if it passes the guest-count, stock and
 * sale-time, price, facility and room-type tests, and no row for the same plan and date is already
 * in the result.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	public partial class Search
	{
		/// <summary>宿泊日の指定なし（今日から 7 日間）</summary>
		public static readonly DateTime NO_DATE_SELECTION = DateTime.MinValue;

		/// <summary>
		/// 直前割の検索：宿泊日（NO_DATE_SELECTION は今日から 7 日）、人数（-1 は最少人数、4 は 4 名以上）、
		/// 1 泊の表示料金 min～max（-1 は指定なし）、施設・部屋タイプ（空は全て）で、受付中の空室があるプラン。
		/// 日・施設・プラン順 (D_DATE, N_FACILITY_ID, N_PLAN_ID, N_AREA_ID, S_AREA_NAME, S_FACILITY_NAME, S_PLAN_NAME,
		/// N_NORMAL_PRICE, N_PLAN_STOCK_DISP_PRICE, N_LODGING_MIN_NUMBER, N_LODGING_MAX_NUMBER, N_LIQUIDATION_DATE, S_LIQUIDATION_TIME, N_BASE_PRICE)
		/// </summary>
		public DataTable GetGiriListBySearch(int siteCategory, DateTime checkIn, int lodgingNum, int minPrice, int maxPrice, int[] facilityIds, int[] roomTypeIds)
		{
			// With no date chosen, the range runs from today to six days later. Otherwise both
			// ends are the check-in day.
			DateTime from = checkIn == NO_DATE_SELECTION ? DateTime.Today : checkIn.Date;
			DateTime to = checkIn == NO_DATE_SELECTION ? DateTime.Today.AddDays(6) : checkIn.Date;
			DataTable rows = GiriStock.Rows(siteCategory, from, to);
			DataTable dt = rows.Clone();
			DateTime now = DateTime.Now;
			foreach (DataRow r in rows.Rows)
			{
				int num = Convert.ToInt32(r["N_LODGING_NUM"]);
				int price = Convert.ToInt32(r["N_PLAN_STOCK_DISP_PRICE"]);
				// -1 keeps only the row for the plan's minimum guest count, 1 to 3 need an exact
				// match, and 4 keeps every row for four or more guests.
				if (lodgingNum == -1 ? num != Convert.ToInt32(r["N_LODGING_MIN_NUMBER"]) : (lodgingNum < 4 ? num != lodgingNum : num < 4)) continue;
				if (Convert.ToInt32(r["N_STOCK"]) <= 0 || !GiriStock.OnSale(r, now)) continue;
				if ((minPrice != -1 && price < minPrice) || (maxPrice != -1 && price > maxPrice)) continue;
				// An empty id array means no filter; otherwise the row's id must appear in the
				// array.
				if (facilityIds.Length > 0 && Array.IndexOf(facilityIds, Convert.ToInt32(r["N_FACILITY_ID"])) < 0) continue;
				if (roomTypeIds.Length > 0 && Array.IndexOf(roomTypeIds, Convert.ToInt32(r["N_ROOM_TYPE_ID"])) < 0) continue;
				// Only the first row per plan and date is kept. The date is written as MM/dd/yyyy
				// between # marks, the form DataTable expressions read as a date literal.
				if (dt.Select("N_PLAN_ID = " + r["N_PLAN_ID"] + " AND D_DATE = #" + ((DateTime)r["D_DATE"]).ToString("MM/dd/yyyy") + "#").Length > 0) continue;
				dt.ImportRow(r);
			}
			return dt;
		}
	}
}
