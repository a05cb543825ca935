/*
 * Shows three consecutive months in child calendar controls and pages through them three months at
 * a time. The first date shown is kept in the session key SS_RSV_CAL_FIRST_DATE and in
 * lblFirstDate. Page_Load runs before the link handlers, so dt_Now holds the current first date
 * when they compute the new one. Each handler writes the new date to the session, and
 * ChangeCalender reads it back from there.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	/// IncOZPlanCalendar の概要の説明です。
	/// </summary>
	public class IncOZPlanCalendar : System.Web.UI.UserControl
	{
		private const string ADD_MONTH = "ADD_MONTH";

		DateTime dt_Now = DateTime.Now;
		SystemSetup sysOZDate = new SystemSetup();

		protected System.Web.UI.WebControls.Label lblFirstDate;
		protected System.Web.UI.WebControls.LinkButton NextLnk;
		protected System.Web.UI.WebControls.LinkButton PreLink;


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

			// On the first request, a paraF query value wins; otherwise the label's text is kept,
			// and the session is read only when the label is empty.
			if (!IsPostBack && Request["paraF"]!=null)
				lblFirstDate.Text = Request["paraF"].ToString();
			else if (lblFirstDate.Text =="")
				lblFirstDate.Text = Session["SS_RSV_CAL_FIRST_DATE"].ToString();

			Session.Add("SS_RSV_CAL_FIRST_DATE", lblFirstDate.Text);

			// The text must parse as a date; dt_Now is the base that the previous and next links
			// step from.
			dt_Now = System.DateTime.Parse(lblFirstDate.Text);
				if (!IsPostBack) 
					ChangeCalender();

		}

		private void ChangeCalender()
		{

			string targetLink = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Calendar/Rsvlist.aspx";

			lblFirstDate.Text = Session["SS_RSV_CAL_FIRST_DATE"].ToString();
			DateTime dtFirst = System.DateTime.Parse(lblFirstDate.Text);

			IncHtlCalendar buf = (IncHtlCalendar)this.FindControl("CalFirst");
			buf.LinkAddress = targetLink;
			buf.StartDay = dtFirst;
			buf.SelectDate = this.strSelectDate;

			// Both sides are "yyyy/MM" strings, so text comparison orders them by month; the
			// previous link is disabled when the first month is not later than the current month
			// shifted by OZDate hours.
			if (buf.StartDay.ToString("yyyy/MM").CompareTo(DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM")) <= 0) {
				PreLink.Enabled = false ;
			} else {
				PreLink.Enabled = true ;
			}

			buf = (IncHtlCalendar)this.FindControl("CalScond");
			buf.LinkAddress = targetLink;
			buf.StartDay = dtFirst.AddMonths(1);
			buf.SelectDate = this.strSelectDate;

			buf = (IncHtlCalendar)this.FindControl("CalThird");
			buf.LinkAddress = targetLink;
			buf.StartDay = dtFirst.AddMonths(2);
			buf.SelectDate = this.strSelectDate;

		}

		protected void PreLink_Click(object sender, System.EventArgs e)
		{
			// Steps back three months but not past the current month: if the first month is May
			// and the current month is March, February is earlier, so the shifted current date is
			// used instead.
			if (dt_Now.AddMonths(-3).ToString("yyyy/MM").CompareTo(DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM")) < 0) {
				Session.Add("SS_RSV_CAL_FIRST_DATE", DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));
			} else {
				Session.Add("SS_RSV_CAL_FIRST_DATE", dt_Now.AddMonths(-3).ToString("yyyy/MM/dd"));
			} 
			ChangeCalender();
		}

		protected void NextLnk_Click(object sender, System.EventArgs e)
		{
			// Forward paging has no upper limit.
			Session.Add("SS_RSV_CAL_FIRST_DATE", dt_Now.AddMonths(3).ToString("yyyy/MM/dd"));
			ChangeCalender();
		}
}
}
