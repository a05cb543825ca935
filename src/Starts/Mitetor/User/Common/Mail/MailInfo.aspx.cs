/*
 * On first load it copies the search conditions from the query string into the calendar session
 * keys and fills defaults for a missing plan, category or party size. It then reads those keys
 * back, looks up the facility and plan names, and shows everything in labels. On postback it
 * reloads the fields from those labels, so the button handlers see the values shown on the page.
 * The buttons hand over by Server.Transfer.
 */
using System;
using System.Configuration;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.Mail
{
	/// <summary>
	/// 空室お知らせメールの案内ページ（MailRegComp の戻り先）。
	/// 空室カレンダー（Rsvlist）へ Server.Transfer するとき、施設・人数・プラン・プラン種別・宿泊日を渡す。
	/// 条件はメールのリンク（?FID=&amp;PID=&amp;CID=&amp;DATE=yyyy/MM/dd&amp;NUM=）から、なければ空室カレンダーのセッションから取る。
	/// 「メール登録」で MailReg へ Server.Transfer する。
	/// </summary>
	public class MailInfo : System.Web.UI.Page
	{
		/// <summary>
		/// Page_Load fills these on every request; on postback it takes them from the labels.
		/// </summary>
		public string FacilityId = "";
		public string PersonNum = "";
		public string PlanID = "";
		public string PlanCategory = "";
		public string CheckInDate = "";

		public string FacilityName = "";
		public string PlanName = "";

		protected Label lblFacilityName;
		protected Label lblPlanName;
		protected Label lblCheckInDate;
		protected Label lblPerson;
		protected Label lblFacilityId;
		protected Label lblPlanId;
		protected Label lblPlanCategory;
		protected Button btnCalendar;
		protected Button btnMailReg;

		private void Page_Load(object sender, EventArgs e)
		{
			if (!IsPostBack)
			{
				if (Request.QueryString["FID"] != null)
				{
					// A link with FID replaces any earlier session conditions. DATE has no
					// default, so it may be stored as null.
					Session["SS_RSV_FACILITY_ID"] = Request.QueryString["FID"];
					Session["SS_RSV_PLAN_ID"] = Request.QueryString["PID"] ?? "-1";
					Session["SS_RSV_PLAN_CATEGORY"] = Request.QueryString["CID"] ?? "5";
					Session["SS_RSV_STAY_FROM_DAY"] = Request.QueryString["DATE"];
					Session["SS_RSV_LODG_NUM"] = Request.QueryString["NUM"] ?? "2";
				}
				// Neither the link nor an earlier calendar visit supplied a facility.
				if (Session["SS_RSV_FACILITY_ID"] == null)
				{
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
					return;
				}
				FacilityId = Convert.ToString(Session["SS_RSV_FACILITY_ID"]);
				PlanID = Convert.ToString(Session["SS_RSV_PLAN_ID"]);
				PlanCategory = Convert.ToString(Session["SS_RSV_PLAN_CATEGORY"]);
				CheckInDate = Convert.ToString(Session["SS_RSV_STAY_FROM_DAY"]);
				PersonNum = Convert.ToString(Session["SS_RSV_LODG_NUM"]);
				// A non-numeric id, or a missing facility or plan row (Rows[0] on an empty table),
				// throws and leads to the ScrErr30002 page.
				try
				{
					DataTable facility = new Facility().GetDetail(int.Parse(FacilityId));
					FacilityName = facility.Rows[0]["S_FACILITY_NAME"].ToString();
					Session["SSHEADKIND"] = facility.Rows[0]["S_ADMIN_CATEGORY"].ToString();
					// A plan id of -1 means all plans, so no plan name is looked up.
					if (PlanID != "" && PlanID != "-1")
						PlanName = new Plan().GetDetail(int.Parse(PlanID)).Rows[0]["S_PLAN_NAME"].ToString();
				}
				catch
				{
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30002=");
					return;
				}
				lblFacilityName.Text = FacilityName;
				lblPlanName.Text = PlanName;
				lblCheckInDate.Text = CheckInDate;
				lblPerson.Text = PersonNum;
				// Labels keep these values through view state, and the postback branch reads them
				// back.
				lblFacilityId.Text = FacilityId;
				lblPlanId.Text = PlanID;
				lblPlanCategory.Text = PlanCategory;
			}
			else
			{
				FacilityName = lblFacilityName.Text;
				PlanName = lblPlanName.Text;
				CheckInDate = lblCheckInDate.Text;
				PersonNum = lblPerson.Text;
				FacilityId = lblFacilityId.Text;
				PlanID = lblPlanId.Text;
				PlanCategory = lblPlanCategory.Text;
			}
		}

		override protected void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}

		private void InitializeComponent()
		{
			this.btnCalendar.Click += new EventHandler(this.btnCalendar_Click);
			this.btnMailReg.Click += new EventHandler(this.btnMailReg_Click);
			this.Load += new EventHandler(this.Page_Load);
		}

		/// <summary>空室カレンダーへ</summary>
		private void btnCalendar_Click(object sender, EventArgs e)
		{
			// The first calendar date is now shifted by OZDate hours. At 03:00 with OZDate -5 the
			// time becomes 22:00, so the previous day is used.
			Session.Add("SS_RSV_CAL_FIRST_DATE", DateTime.Now.AddHours(new SystemSetup().OZDate).ToString("yyyy/MM/dd"));
			Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"] + "Calendar/Rsvlist.aspx");
		}

		/// <summary>空室お知らせメールの登録へ</summary>
		private void btnMailReg_Click(object sender, EventArgs e)
		{
			Server.Transfer("MailReg.aspx");
		}
	}
}
