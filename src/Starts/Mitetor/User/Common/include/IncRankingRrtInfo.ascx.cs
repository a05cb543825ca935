/*
 * Loads the ranking table for category 3 on each load. It copies at most NUMRANK rows into public
 * parallel arrays holding position, facility name, facility id and a link built from the id. count
 * ends as the number of filled slots, from 0 to 5.
 */
using System;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Common;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	/// IncRankingRrtInfo の概要の説明です。
	/// </summary>
	public class IncRankingRrtInfo : System.Web.UI.UserControl
	{
		private const int NUMRANK = 5;

		public int count;

		public string[]	strRank = new string [NUMRANK];
		public string[]	strLink = new string [NUMRANK];
		public int[]	tmpLink = new int [NUMRANK];
		public string[]	strFacilityName = new string [NUMRANK];
		public DataTable	tblDt;

		#region Web フォーム デザイナで生成されたコード
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		///		デザイナ サポートに必要なメソッドです。このメソッドの内容を
		///		コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void Page_Load(object sender, System.EventArgs e)
		{
			InitLink();
		}


		private void InitLink()
		{

			tblDt = new Facility().GetListByRank(3);
			for (int i=0; i<tblDt.Rows.Count; i++) {
				strRank[i] = Convert.ToString(i+1);
				strFacilityName[i] = tblDt.Rows[i]["S_FACILITY_NAME"].ToString();
				tmpLink[i] = Convert.ToInt32(tblDt.Rows[i]["N_FACILITY_ID"]);
				// The id is written with at least four digits, e.g. 345 → "0345".
				strLink[i] = "http://www.travel-site.example/resort/" + tmpLink[i].ToString("d4") + "/index.aspx";

				// The fifth row ends the loop by moving i to the row count, since a sixth row
				// would not fit the NUMRANK-sized arrays.
				if (i+1 == NUMRANK) {
					count = i+1;
					i = tblDt.Rows.Count;
				} else {
					count = i+1;
				}
			}

		}
	}
}
