/*
 * Shows three consecutive monthly calendars, each linking to a date search result page, and lets
 * the user page through them three months at a time. On the first request the display starts at
 * the current time shifted by SystemSetup.OZDate hours. ShowCarendar stores the first date in a
 * label so the month buttons can read it back on postback. It then passes the start months, the
 * link target and SelectDate to three IncHtlCalendar child controls.
 */
using System;
using System.Configuration;
using System.Web;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	///	SrchCalInfo の概要の説明です。
	/// </summary>
	public class IncHtlSrchCalInfo : System.Web.UI.UserControl
	{
		protected System.Web.UI.WebControls.LinkButton PreMonth;
		protected System.Web.UI.WebControls.Label lblChangeMonth;
		protected System.Web.UI.WebControls.Label lblFirstDate;
		protected System.Web.UI.WebControls.LinkButton NexMonth;
		private SystemSetup sysDate = new SystemSetup();

		/// <summary>
		/// Passed unchanged to all three child calendars each time they are set up.
		/// </summary>
		private string strSelectDate;
		public string SelectDate
		{
			get{return strSelectDate;}
			set{strSelectDate = value;}
		}
        
        private void Page_Load(object sender, System.EventArgs e)
        {
            if (!Page.IsPostBack) 
            {
				DateTime tmpDat = DateTime.Now.AddHours(sysDate.OZDate);
				ShowCarendar(tmpDat);
            }
        }

		private void ChangeCalender(DateTime dtFirstDate)
		{
		    var sRoot = ConfigurationSettings.AppSettings["URL_ROOT"];
		    var strPageOrigin = "";
			// The link target comes from the paraC parameter if present; otherwise it is inferred
			// from the page file name, with any unmatched page treated as "5".
			if (Request["paraC"] != null) strPageOrigin = Request["paraC"].ToString();
		    if ( strPageOrigin == ""){
                var strTmp = Request.Path.ToLower();
                var i = strTmp.LastIndexOf("/");
                if(strTmp.EndsWith("8800.aspx"))
                    strPageOrigin = "0";
                else if (strTmp.EndsWith("single.aspx"))
					strPageOrigin = "3";
                else if(strTmp.EndsWith("girls.aspx"))
                    strPageOrigin = "4";
				else
					strPageOrigin = "5";
            }

			// Origins "0", "3" and "4" share one target and "5" uses another; any other paraC
			// value leaves the bare root URL.
			switch(strPageOrigin)
			{
				case "0":
					sRoot += "Search/EachPlanDateSrchRslt.aspx";
					break;
				case "3":
					sRoot += "Search/EachPlanDateSrchRslt.aspx";
					break;
				case "4":
					sRoot += "Search/EachPlanDateSrchRslt.aspx";
					break;
				case "5":
                    sRoot += "Search/Search_Purple.aspx";
					break;
			}

			// Requires child controls with these IDs that are of type IncHtlCalendar; the three
			// get start months M, M+1 and M+2.
			var MyCalendar = (IncHtlCalendar)FindControl("CalFirst");
			MyCalendar.LinkAddress = sRoot;
			MyCalendar.StartDay = dtFirstDate;
			MyCalendar.SelectDate = strSelectDate;
			
			MyCalendar = (IncHtlCalendar)FindControl("CalScond");
			MyCalendar.LinkAddress = sRoot;
			MyCalendar.StartDay = dtFirstDate.AddMonths(1);
			MyCalendar.SelectDate = strSelectDate;

			MyCalendar = (IncHtlCalendar)FindControl("CalThird");
			MyCalendar.LinkAddress = sRoot;
			MyCalendar.StartDay = dtFirstDate.AddMonths(2);
			MyCalendar.SelectDate = strSelectDate;
		}
        
		private void PreMonth_Click(object sender, System.EventArgs e)
		{
			// The label holds the first month shown, so stepping back three months shows the
			// previous block.
			DateTime dtCalendar = DateTime.Parse(lblFirstDate.Text).AddMonths(-3);
			ShowCarendar(dtCalendar);
		}

		private void NexMonth_Click(object sender, System.EventArgs e)
		{
			DateTime dtCalendar = DateTime.Parse(lblFirstDate.Text).AddMonths(3);
			ShowCarendar(dtCalendar);
		}

		private void ShowCarendar(DateTime dtFirstDate)
		{
			// Saving the first date in the label is what keeps paging state between postbacks.
			lblFirstDate.Text = dtFirstDate.ToString("yyyy/MM/dd");

			// The label names the next block: with first month M it reads M+3 to M+5.
			DateTime dtCalendarTmp = dtFirstDate.AddMonths(3);
			DateTime dtCalendarTmp2 = dtFirstDate.AddMonths(5);
			lblChangeMonth.Text = dtCalendarTmp.Year + "年" + dtCalendarTmp.Month  + "月～" + dtCalendarTmp2.Year + "年" + dtCalendarTmp2.Month + "月";

			// The previous button is hidden when the first date is on or before today's offset
			// date, so paging never goes earlier than the current month's block.
			if(dtFirstDate.Date <= DateTime.Now.AddHours(sysDate.OZDate).Date)
				PreMonth.Visible = false;
			else
				PreMonth.Visible = true;

			ChangeCalender(dtFirstDate);
		}

		// 注意: レイアウトデザイナで必要とされます。
        override protected void OnInit(EventArgs e)
        {
            // CODEGEN : この呼び出しは ASP.NET Web フォーム デザイナで必要とされます。
            InitializeComponent();
            base.OnInit(e);
        }
		
        /// <summary>
        ///	デザイナ サポートに必要なメソッドです。
        /// このメソッドの内容をコード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {    
            this.PreMonth.Click += new System.EventHandler(this.PreMonth_Click);
            this.NexMonth.Click += new System.EventHandler(this.NexMonth_Click);
            this.Load += new System.EventHandler(this.Page_Load);
        }
    }
}
