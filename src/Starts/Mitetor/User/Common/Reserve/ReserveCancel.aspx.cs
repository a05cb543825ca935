/*
 * Confirms and performs the cancellation of a reservation selected on ReserveInfo. The first load
 * copies the reservation number, plan name, stay day and deadline from the transferring
 * ReserveInfo page into labels. The cancel button reads them back from those labels on postback,
 * relying on view state. After a successful cancel, it transfers to ReserveCancelComp, which reads
 * ReserveNo.
 */
using System;
using System.Configuration;
using Starts.Mitetor.TravelBusiness;
using Torlato.Mitetor.User.Common.Reserve;

namespace Starts.Mitetor.User.Common.Reserve
{
	/// <summary>
	/// 予約取消の確認（予約照会の取消から）
	/// </summary>
	public class ReserveCancel : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblReserveNo;
		protected System.Web.UI.WebControls.Label lblPlanName;
		protected System.Web.UI.WebControls.Label lblStayDay;
		protected System.Web.UI.WebControls.Label lblLimitTime;
		protected System.Web.UI.WebControls.Button btnCancel;

		/// <summary>取り消した予約番号</summary>
		public string ReserveNo { get { return lblReserveNo.Text; } }

		private void Page_Load(object sender, System.EventArgs e)
		{
			// Without this session key the visitor goes to a fixed external top page;
			// Response.Redirect ends the request, so no later code runs.
			if (Session["SSHEADKIND"] == null)
			{
				Response.Redirect("http://www.travel-portal.example/");
			}
			if (!IsPostBack)
			{
				if (Context.Handler is ReserveInfo)
				{
					ReserveInfo info = (ReserveInfo)Context.Handler;
					lblReserveNo.Text = info.TbSelectRsv;
					lblPlanName.Text = info.planName;
					lblStayDay.Text = info.stayDay;
					lblLimitTime.Text = info.limitTime;
				}
				else
				{
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}
			}
		}

		/// <summary>
		/// The deadline check runs first and short-circuits: once the time in lblLimitTime has
		/// passed, Cancel is never called. The label must hold text that DateTime.Parse accepts, or
		/// the click throws FormatException.
		/// </summary>
		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			// 受付期限チェック
			if (DateTime.Parse(lblLimitTime.Text) < DateTime.Now
				|| !new Starts.Mitetor.TravelBusiness.Reserve().Cancel(lblReserveNo.Text, (string)Session["SSMEMBERID"]))
			{
				// Redirect ends the response, so the transfer below runs only when the deadline is
				// still open and Cancel returned true.
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30007=");
			}
			Server.Transfer("ReserveCancelComp.aspx");
		}

		#region Web フォーム デザイナで生成されたコード
		override protected void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}

		private void InitializeComponent()
		{
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
