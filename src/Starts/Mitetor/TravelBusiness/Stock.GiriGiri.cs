/*
 * Builds a per-day availability table from the last-minute stock rows of a site category. It has
 * one row per date from from to to, inclusive, and one state column per party size. Each cell
 * scans all fetched stock rows for that date and size.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	public partial class Stock
	{
		/// <summary>
		/// 直前割の空室カレンダー：from～to の日ごとに D_DATE と、1・2・3 名・4 名以上の状況
		/// S_STATE1, S_STATE2, S_STATE3, S_STATEOVER4（○ 空室あり、終了 受付終了、× 満室、－ 設定なし）
		/// </summary>
		public DataTable GetGiriStockList(int siteCategory, DateTime from, DateTime to)
		{
			DataTable rows = GiriStock.Rows(siteCategory, from, to);
			DataTable dt = new DataTable();
			dt.Columns.Add("D_DATE", typeof(DateTime));
			string[] cols = { "S_STATE1", "S_STATE2", "S_STATE3", "S_STATEOVER4" };
			foreach (string c in cols) dt.Columns.Add(c, typeof(string));
			// Read once, so every cell is judged against the same moment.
			DateTime now = DateTime.Now;
			for (DateTime d = from.Date; d <= to.Date; d = d.AddDays(1))
			{
				DataRow o = dt.NewRow();
				o["D_DATE"] = d;
				for (int n = 1; n <= 4; n++)
				{
					string state = "－";
					foreach (DataRow r in rows.Rows)
					{
						int num = Convert.ToInt32(r["N_LODGING_NUM"]);
						// Columns 1 to 3 need an exact lodging count. The fourth column takes any
						// count of 4 or more.
						if (((DateTime)r["D_DATE"]).Date != d || (n < 4 ? num != n : num < 4)) continue;
						// Across matching rows, ○ outranks 終了, which outranks ×, which outranks －.
						// A sold-out row marks × only when nothing else was seen, and an on-sale
						// row ends the scan.
						if (Convert.ToInt32(r["N_STOCK"]) <= 0) { if (state == "－") state = "×"; }
						else if (GiriStock.OnSale(r, now)) { state = "○"; break; }
						else state = "終了";
					}
					o[cols[n - 1]] = state;
				}
				dt.Rows.Add(o);
			}
			return dt;
		}
	}
}
