/*
 * Lists plans with a vacancy for one facility on the member's birthday or the day before, and
 * passes the chosen plan on for booking. The first load accepts transfers from BirthdayHappyInfo
 * or BirthdayPreInfo. It computes the check-in day from the session birthday and Flg, then binds
 * the vacant plans. Facility, flag and day go into labels so view state keeps them. On a plan
 * click, those labels and the row's labels fill the public fields declared in the partial part
 * before the transfer.
 */
using System;
using System.Configuration;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Common.User;

namespace Starts.Mitetor.User.Hotel.Birthday
{
	/// <summary>
	/// 誕生日プランの空室：BirthdayHappyInfo（Flg "B" 誕生日）・BirthdayPreInfo（Flg "P" 前日）から施設を受け取り、
	/// その日に空室があるプランを示す。「予約」で予約（部屋数・人数入力）画面へ Server.Transfer する。
	/// </summary>
	public partial class BirthdayVacantCalInfo : System.Web.UI.Page
	{
		protected Label lblFacilityName;
		protected Label lblFacilityId;
		protected Label lblFlg;
		protected Label lblCheckIn;
		protected Panel plnNoData;
		protected Repeater rpPlan;

		private void Page_Load(object sender, EventArgs e)
		{
			// Both a member id and a birthday must be in session; otherwise the visitor goes to
			// the hotel index.
			if (Session["SSMEMBERID"] == null || Session["SSMEMBERBIRTHDAY"] == null)
			{
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT_HTL"] + "index.aspx");
				return;
			}
			if (!IsPostBack)
			{
				if (Context.Handler is BirthdayHappyInfo)
				{
					BirthdayHappyInfo prev = (BirthdayHappyInfo)Context.Handler;
					FacilityId = prev.FacilityID; FacilityName = prev.FacilityName; Flg = prev.Flg;
				}
				else if (Context.Handler is BirthdayPreInfo)
				{
					BirthdayPreInfo prev = (BirthdayPreInfo)Context.Handler;
					FacilityId = prev.FacilityID; FacilityName = prev.FacilityName; Flg = prev.Flg;
				}
				else
				{
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
					return;
				}
				// The session value must be a DateTime or the cast throws; after
				// Utility.GetLeapDate, Flg "P" steps back one day, so a result on the 1st becomes
				// the last day of the previous month.
				DateTime day = Utility.GetLeapDate((DateTime)Session["SSMEMBERBIRTHDAY"]);
				if (Flg == "P") day = day.AddDays(-1);
				lblFacilityName.Text = FacilityName;
				lblFacilityId.Text = FacilityId;
				lblFlg.Text = Flg;
				lblCheckIn.Text = day.ToString("yyyy/MM/dd");
				// FacilityId must be numeric for int.Parse; an empty result shows plnNoData and
				// binds an empty repeater.
				DataTable dt = new Plan().GetVacantPlanListByDate(int.Parse(FacilityId), day);
				plnNoData.Visible = dt.Rows.Count == 0;
				rpPlan.DataSource = dt;
				rpPlan.DataBind();
			}
		}

		override protected void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}

		private void InitializeComponent()
		{
			this.rpPlan.ItemCommand += new RepeaterCommandEventHandler(this.rpPlan_ItemCommand);
			this.Load += new EventHandler(this.Page_Load);
		}

		/// <summary>プランを選んで予約へ</summary>
		private void rpPlan_ItemCommand(object sender, RepeaterCommandEventArgs e)
		{
			// The fields are reloaded from the labels because a postback creates a new page
			// instance in which they are unset.
			FacilityId = lblFacilityId.Text;
			FacilityName = lblFacilityName.Text;
			Flg = lblFlg.Text;
			CheckInFrom = lblCheckIn.Text;
			// Any command from a row starts the transfer, since CommandName is not checked. Each
			// row needs all eight labels read here, or FindControl returns null and the access
			// throws.
			PlanId = ((Label)e.Item.FindControl("lblPlanId")).Text;
			PlanName = ((Label)e.Item.FindControl("lblPlanName")).Text;
			LodgingMin = ((Label)e.Item.FindControl("lblLodgingMin")).Text;
			LodgingMax = ((Label)e.Item.FindControl("lblLodgingMax")).Text;
			PlanBasePrice = ((Label)e.Item.FindControl("lblBasePrice")).Text;
			PlanDispPrice = ((Label)e.Item.FindControl("lblDispPrice")).Text;
			PlanType = ((Label)e.Item.FindControl("lblPlanType")).Text;
			RoomId = ((Label)e.Item.FindControl("lblRoomId")).Text;
			Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"] + "Reserve/ReserveLodgRoomResv.aspx");
		}
	}
}
