/*
 * Reduces the last-minute stock rows to one row per facility, sorted by area and then by facility
 * id.
 */
using System;
using System.Collections;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	public partial class Facility
	{
		/// <summary>from～to に直前割プランの在庫がある施設 (N_FACILITY_ID, S_FACILITY_NAME, N_AREA_ID, S_AREA_NAME)</summary>
		public DataTable GetListByGiri(int siteCategory, DateTime from, DateTime to)
		{
			DataTable rows = GiriStock.Rows(siteCategory, from, to);
			DataTable dt = new DataTable();
			dt.Columns.Add("N_FACILITY_ID", typeof(int));
			dt.Columns.Add("S_FACILITY_NAME", typeof(string));
			dt.Columns.Add("N_AREA_ID", typeof(int));
			dt.Columns.Add("S_AREA_NAME", typeof(string));
			Hashtable seen = new Hashtable();
			foreach (DataRow r in rows.Rows)
			{
				// The first stock row seen for each facility wins, and only the facility and area
				// columns are kept; neither the stock count nor the sale deadline is checked here.
				if (seen.ContainsKey(r["N_FACILITY_ID"])) continue;
				seen[r["N_FACILITY_ID"]] = true;
				dt.Rows.Add(r["N_FACILITY_ID"], r["S_FACILITY_NAME"], r["N_AREA_ID"], r["S_AREA_NAME"]);
			}
			DataView v = dt.DefaultView;
			v.Sort = "N_AREA_ID, N_FACILITY_ID";
			// ToTable copies the view, so the returned table is already in sorted order.
			return v.ToTable();
		}
	}
}
