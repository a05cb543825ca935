/*
 * Picks last-minute plans to recommend from the GiriStock rows, and lists the room types used by
 * last-minute plans.
 */
using System;
using System.Collections;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	public partial class Plan
	{
		/// <summary>
		/// 直前割のおすすめ：from～to に受付中の空室があるプランを割引率（表示料金／通常料金）の大きい順に top 件
		/// (N_FACILITY_ID, N_PLAN_ID, S_FACILITY_NAME, S_AREA_NAME, N_NORMAL_PRICE, N_DISP_PRICE, S_PLAN_NAME, N_LODGING_MIN)
		/// </summary>
		public DataTable GetGiriRecommendList(int siteCategory, DateTime from, DateTime to, int top)
		{
			DataTable rows = GiriStock.Rows(siteCategory, from, to);
			DataTable dt = new DataTable();
			foreach (string c in new string[] { "N_FACILITY_ID", "N_PLAN_ID", "N_NORMAL_PRICE", "N_DISP_PRICE", "N_LODGING_MIN" })
				dt.Columns.Add(c, typeof(int));
			foreach (string c in new string[] { "S_FACILITY_NAME", "S_AREA_NAME", "S_PLAN_NAME" })
				dt.Columns.Add(c, typeof(string));
			dt.Columns.Add("RATE", typeof(double));
			Hashtable seen = new Hashtable();
			DateTime now = DateTime.Now;
			foreach (DataRow r in rows.Rows)
			{
				// Skips rows with no stock or past their sale deadline and keeps only the first
				// remaining row per plan; every column taken is plan-level, so which row survives
				// does not change the values.
				if (Convert.ToInt32(r["N_STOCK"]) <= 0 || !GiriStock.OnSale(r, now) || seen.ContainsKey(r["N_PLAN_ID"])) continue;
				seen[r["N_PLAN_ID"]] = true;
				// RATE is the plan's displayed price over its normal price, so 8000 over 10000
				// gives 0.8.
				dt.Rows.Add(r["N_FACILITY_ID"], r["N_PLAN_ID"], r["N_NORMAL_PRICE"], r["N_DISP_PRICE"], r["N_LODGING_MIN_NUMBER"],
					r["S_FACILITY_NAME"], r["S_AREA_NAME"], r["S_PLAN_NAME"],
					Convert.ToDouble(r["N_DISP_PRICE"]) / Convert.ToDouble(r["N_NORMAL_PRICE"]));
			}
			DataTable result = dt.Clone();
			// Ascending RATE puts the deepest discount first (0.8 before 0.9), and equal rates
			// fall back to plan id.
			foreach (DataRow r in dt.Select("", "RATE, N_PLAN_ID"))
			{
				// Stops after top rows; a top of 0 or less returns an empty table with the full
				// schema.
				if (result.Rows.Count >= top) break;
				result.ImportRow(r);
			}
			return result;
		}

		/// <summary>直前割プランの部屋タイプ (N_ROOM_TYPE_ID, S_ROOM_TYPE_NAME)</summary>
		public DataTable GetGiriRoomTypeList()
		{
			// DISTINCT returns each room type once, however many published last-minute plans use
			// it.
			return DbAccess.Query(
				"SELECT DISTINCT R.N_ROOM_TYPE_ID, R.S_ROOM_TYPE_NAME FROM T_PLAN P INNER JOIN M_ROOM_TYPE R ON R.N_ROOM_TYPE_ID = P.N_ROOM_TYPE_ID " +
				"WHERE P.B_PUBLISH = 1 AND P.N_LIQUIDATION_DATE IS NOT NULL ORDER BY R.N_ROOM_TYPE_ID");
		}
	}
}
