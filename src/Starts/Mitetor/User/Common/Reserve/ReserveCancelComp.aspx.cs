/*
 * Shows the number of the reservation just cancelled, taken from ReserveCancel's ReserveNo after
 * its Server.Transfer, and offers a button back to ReserveInfo. Any other entry on first load goes
 * to the error page.
 */
using System;
using System.Configuration;

namespace Starts.Mitetor.User.Common.Reserve
{
	/// <summary>
	/// 予約取消の完了
	/// </summary>
	public class ReserveCancelComp : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblReserveNo;
		protected System.Web.UI.WebControls.Button btnReserveConf;

		private void Page_Load(object sender, System.EventArgs e)
		{
			if (Session["SSHEADKIND"] == null)
			{
				Response.Redirect("http://www.travel-portal.example/");
			}
			if (!IsPostBack)
			{
				if (Context.Handler is ReserveCancel)
				{
					lblReserveNo.Text = ((ReserveCancel)Context.Handler).ReserveNo;
				}
				else
				{
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}
			}
		}

		private void btnReserveConf_Click(object sender, System.EventArgs e)
		{
			Server.Transfer("ReserveInfo.aspx");
		}

		#region Web フォーム デザイナで生成されたコード
		override protected void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}

		private void InitializeComponent()
		{
			this.btnReserveConf.Click += new System.EventHandler(this.btnReserveConf_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
