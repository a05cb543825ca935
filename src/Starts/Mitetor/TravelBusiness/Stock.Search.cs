/*
 * Builds the weekly vacancy grid for a facility. It first selects the published plans whose
 * lodging range covers the party size, optionally narrowed to one plan or category. For each plan
 * it then reads that plan's stock rows for the exact party size between from and to, and spreads
 * them over seven day-offset column groups. Days with no stock row keep state － and empty prices.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// 在庫ロジック（週間空室カレンダー）
	/// </summary>
	public partial class Stock
	{
		/// <summary>
		/// 施設のプラン（planId -1 は全プラン、planCategory "-1" は全カテゴリ）の from～to の在庫と料金を、
		/// 1 プラン 1 行（日ごとに BASE_PRICEn, DISP_PRICEn, STATEn; n = 0..6）で返す。
		/// STATE: ○ 空室あり、× 満室、－ 設定なし
		/// </summary>
		public DataTable GetConditionsListByNum(int facilityId, int planId, int lodgNum, DateTime from, DateTime to, string planCategory)
		{
			SearchDb db = new SearchDb();
			// Made once and reused, so the min and max checks share one parameter.
			string num = db.Add(lodgNum);
			string sql = "SELECT P.N_PLAN_ID AS PLAN_ID, P.S_PLAN_NAME AS PLAN_NAME, T.S_PLAN_TYPE_NAME AS PLAN_TYPE, ISNULL(P.S_ROOM_NAME, R.S_ROOM_TYPE_NAME) AS ROOM_NAME," +
				" P.N_LODGING_MIN_NUMBER AS LODGING_MIN, P.N_LODGING_MAX_NUMBER AS LODGING_MAX" +
				" FROM T_PLAN P LEFT JOIN M_PLAN_TYPE T ON T.N_PLAN_TYPE_ID = P.N_PLAN_TYPE_ID LEFT JOIN M_ROOM_TYPE R ON R.N_ROOM_TYPE_ID = P.N_ROOM_TYPE_ID" +
				" WHERE P.B_PUBLISH = 1 AND P.N_FACILITY_ID = " + db.Add(facilityId) +
				" AND P.N_LODGING_MIN_NUMBER <= " + num + " AND P.N_LODGING_MAX_NUMBER >= " + num;
			if (planId != -1) sql += " AND P.N_PLAN_ID = " + db.Add(planId);
			// A non-numeric category makes Convert.ToInt32 throw.
			if (planCategory != null && planCategory != "-1") sql += " AND P.N_PLAN_CATEGORY_ID = " + db.Add(Convert.ToInt32(planCategory));
			DataTable dt = db.Fill(sql + " ORDER BY P.N_PLAN_ID");
			// Added after the fill, so they start as DBNull in every row.
			for (int i = 0; i < 7; i++)
			{
				dt.Columns.Add("BASE_PRICE" + i, typeof(string));
				dt.Columns.Add("DISP_PRICE" + i, typeof(string));
				dt.Columns.Add("STATE" + i, typeof(string));
			}
			foreach (DataRow dr in dt.Rows)
			{
				for (int i = 0; i < 7; i++) dr["STATE" + i] = "－";
				// A new instance per plan, because parameters accumulate and Fill sends them all.
				SearchDb sdb = new SearchDb();
				DataTable stock = sdb.Fill("SELECT D_DATE, N_STOCK, N_BASE_PRICE, N_DISP_PRICE FROM T_STOCK WHERE N_PLAN_ID = " + sdb.Add(dr["PLAN_ID"]) +
					" AND N_LODGING_NUM = " + sdb.Add(lodgNum) + " AND D_DATE >= " + sdb.Add(from.Date) + " AND D_DATE < " + sdb.Add(to.Date.AddDays(1)));
				foreach (DataRow sr in stock.Rows)
				{
					// Example: a row two days after from gives day 2 and fills BASE_PRICE2,
					// DISP_PRICE2 and STATE2. Dates past from plus 6 are skipped even when to is
					// later, and a second row for the same day overwrites the first.
					int day = (Convert.ToDateTime(sr["D_DATE"]).Date - from.Date).Days;
					if (day < 0 || day > 6) continue;
					dr["BASE_PRICE" + day] = Convert.ToString(sr["N_BASE_PRICE"]);
					dr["DISP_PRICE" + day] = Convert.ToString(sr["N_DISP_PRICE"]);
					dr["STATE" + day] = Convert.ToInt32(sr["N_STOCK"]) > 0 ? "○" : "×";
				}
			}
			return dt;
		}
	}
}
