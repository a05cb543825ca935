/*
 * Points three child calendar controls at the current month and the two months after it, each
 * linking to the daily search results page and given the same selected date. Everything is
 * recomputed on every load, so there is no paging and nothing is kept between requests. SelectDate
 * must be set before Load for its value to reach the calendars.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.Common;
using Starts.Mitetor.TravelBusiness;


namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	///		IncSrchCalInfo の概要の説明です。
	/// </summary>
	public class IncSrchCalInfo : System.Web.UI.UserControl
	{
		private string strSelectDate;
		public string SelectDate{
			get{
				return this.strSelectDate;
			}
			set{
				this.strSelectDate=value;
			}
		}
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
			ChangeCalender();
		}

		#region カレンダー切替
		private void ChangeCalender()
		{
			SystemSetup sysOZDate = new SystemSetup();
			// The current time is shifted by OZDate hours before its year and month are taken. The
			// day is fixed at 1, so the AddMonths calls below land on the first of each month.
			DateTime dtf = new DateTime(DateTime.Now.AddHours(sysOZDate.OZDate).Year, DateTime.Now.AddHours(sysOZDate.OZDate).Month, 1);

			IncCal buf;

			// The cast requires the children with IDs CalFirst, CalScond and CalThird to be IncCal
			// controls.
			buf = (IncCal)this.FindControl("CalFirst");
			buf.LinkAddress = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/DailySrchRslt.aspx";
			buf.StartDay = dtf;
			buf.SelectDate = this.strSelectDate;

			buf = (IncCal)this.FindControl("CalScond");
			buf.LinkAddress = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/DailySrchRslt.aspx";
			buf.StartDay = dtf.AddMonths(1);
			buf.SelectDate = this.strSelectDate;

			buf = (IncCal)this.FindControl("CalThird");
			buf.LinkAddress = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/DailySrchRslt.aspx";
			buf.StartDay = dtf.AddMonths(2);
			buf.SelectDate = this.strSelectDate;

		}
		#endregion
	}
}
