/*
 * Checks a plan's T_STOCK rows day by day for availability and price. Each day is queried as the
 * range from midnight to the next midnight, and that day's per-party-size rows collapse to their
 * minimum. HAVING COUNT(*) > 0 makes a day with no rows return no row, not one row of nulls.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// 在庫ロジック（予約：在庫の確認と引当）
	/// </summary>
	public partial class Stock
	{
		/// <summary>プランのある日の残室数（人数別の在庫のうち最小）と料金</summary>
		internal const string SQL_STOCK_OF_DAY =
			"SELECT MIN(N_STOCK) AS N_REST_NUM, MIN(N_BASE_PRICE) AS N_BASE_PRICE, MIN(N_DISP_PRICE) AS N_DISP_PRICE " +
			"FROM T_STOCK WHERE N_PLAN_ID = @plan AND D_DATE >= @date AND D_DATE < @next HAVING COUNT(*) > 0";

		/// <summary>プランのある日の在庫を @num 室引き当てる（負なら戻す）。人数別の在庫すべてから引く</summary>
		internal const string SQL_TAKE_STOCK =
			"UPDATE T_STOCK SET N_STOCK = N_STOCK - @num WHERE N_PLAN_ID = @plan AND D_DATE >= @date AND D_DATE < @next";

		/// <summary>チェックイン日から stayCount 泊、roomNum 室の在庫があるか</summary>
		public bool Exist(int planId, DateTime checkIn, int roomNum, int stayCount)
		{
			// There is one query per night: a check-in with 2 nights checks the check-in day and
			// the day after. A stayCount of 0 returns true without querying.
			for (int i = 0; i < stayCount; i++)
			{
				DataTable dt = Reserve.Fill("STOCK", SQL_STOCK_OF_DAY, "@plan", planId, "@date", checkIn.Date.AddDays(i), "@next", checkIn.Date.AddDays(i + 1));
				// A missing day, a null stock, or fewer rooms than roomNum on any single night
				// fails the whole stay.
				if (dt.Rows.Count == 0 || dt.Rows[0]["N_REST_NUM"] == DBNull.Value || Convert.ToInt32(dt.Rows[0]["N_REST_NUM"]) < roomNum)
				{
					return false;
				}
			}
			return true;
		}

		/// <summary>プランのある日の在庫料金（PLAN_STOCK_N_BASE_PRICE, PLAN_STOCK_N_DISP_PRICE）</summary>
		public DataTable GetPlanStockPrice(int planId, DateTime date)
		{
			return Reserve.Fill("PLAN_STOCK",
				"SELECT MIN(N_BASE_PRICE) AS PLAN_STOCK_N_BASE_PRICE, MIN(N_DISP_PRICE) AS PLAN_STOCK_N_DISP_PRICE " +
				"FROM T_STOCK WHERE N_PLAN_ID = @plan AND D_DATE >= @date AND D_DATE < @next HAVING COUNT(*) > 0",
				"@plan", planId, "@date", date.Date, "@next", date.Date.AddDays(1));
		}
	}
}
