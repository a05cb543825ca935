/*
 * Collects where a vacancy-notice mail should be sent for a plan already chosen on MailInfo, then
 * transfers to MailRegConf. The first load accepts only a Server.Transfer from MailInfo. It copies
 * facility, plan, plan id, check-in date and person count into labels, and shows the member's name
 * from session. The labels keep their text in view state, so after a postback the public read-only
 * properties still return those values. They also return the trimmed address inputs, which
 * MailRegConf can read through Context.Handler after the transfer.
 */
using System;
using System.Configuration;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Starts.Mitetor.User.Common.Mail
{
	/// <summary>
	/// 空室お知らせメールの登録（入力）。MailInfo から施設・プラン・宿泊日・人数を受け取り、
	/// 送り先（PC・携帯）を入力して MailRegConf へ Server.Transfer する。会員ログインが要る。
	/// </summary>
	public class MailReg : System.Web.UI.Page
	{
		protected Label lblFacilityName;
		protected Label lblPlanName;
		protected Label lblPlanId;
		protected Label lblCheckInDate;
		protected Label lblPerson;
		protected Label lblName;
		protected CheckBox chkMailAddress;
		protected TextBox txtMailAddress;
		protected CheckBox chkMobileMailAddress;
		protected TextBox txtMobileMailAddress;
		protected Button btnConf;

		public string FacilityName { get { return lblFacilityName.Text; } }
		public string PlanName { get { return lblPlanName.Text; } }
		public string PlanId { get { return lblPlanId.Text; } }
		public string CheckIn { get { return lblCheckInDate.Text; } }
		public string Person { get { return lblPerson.Text; } }
		public string Name { get { return lblName.Text; } }
		public bool MailAddressChk { get { return chkMailAddress.Checked; } }
		/// <summary>
		/// Trimmed here, so both the check in btnConf_Click and any page reading this property see
		/// the address without surrounding spaces.
		/// </summary>
		public string MailAddress { get { return txtMailAddress.Text.Trim(); } }
		public bool MobileMailAddressChk { get { return chkMobileMailAddress.Checked; } }
		public string MobileMailAddress { get { return txtMobileMailAddress.Text.Trim(); } }

		private void Page_Load(object sender, EventArgs e)
		{
			// All three member session keys must exist on every request, postback or not; if any
			// is missing, the visitor goes to the configured login URL.
			if (Session["SSMEMBERID"] == null || Session["SSMEMBERLNAME"] == null || Session["SSMEMBERFNAME"] == null)
			{
				Response.Redirect(ConfigurationSettings.AppSettings["URL_LOGIN"]);
				return;
			}
			if (!IsPostBack)
			{
				// Only a Server.Transfer from MailInfo leaves that page as Context.Handler; a
				// direct request or any other source goes to the error page.
				if (!(Context.Handler is MailInfo))
				{
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
					return;
				}
				MailInfo info = (MailInfo)Context.Handler;
				lblFacilityName.Text = info.FacilityName;
				lblPlanName.Text = info.PlanName;
				lblPlanId.Text = info.PlanID;
				lblCheckInDate.Text = info.CheckInDate;
				// The count gets the 名 suffix, so Person returns text such as "2名" rather than a
				// bare number.
				lblPerson.Text = info.PersonNum + "名";
				lblName.Text = Session["SSMEMBERLNAME"].ToString() + " " + Session["SSMEMBERFNAME"].ToString();
			}
		}

		override protected void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}

		private void InitializeComponent()
		{
			this.btnConf.Click += new EventHandler(this.btnConf_Click);
			this.Load += new EventHandler(this.Page_Load);
		}

		/// <summary>確認画面へ（送り先を 1 つ以上選んだとき）</summary>
		private void btnConf_Click(object sender, EventArgs e)
		{
			// Transfers only if at least one channel is both checked and non-empty after trimming.
			// For example, PC checked with blank text and mobile unchecked does nothing, and the
			// page re-renders with no message.
			if ((MailAddressChk && MailAddress != "") || (MobileMailAddressChk && MobileMailAddress != ""))
				Server.Transfer("MailRegConf.aspx");
		}
	}
}
