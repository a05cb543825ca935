/*
 * Completion page shown after a request-mail registration. On every load it sets a category number
 * and the contact mail link from the session header kind. On the first request, when reached by
 * Server.Transfer from MailRegConf, it copies that page's facility name into a label. The back
 * button transfers to MailInfo.aspx.
 */
using System;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.User.Common;

namespace Starts.Mitetor.User.Common.Mail
{
	/// <summary>
	/// MailRegComp の概要の説明です。
	/// </summary>
	public class MailRegComp : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Button vCancel;
		protected System.Web.UI.HtmlControls.HtmlForm Form1;
		protected System.Web.UI.WebControls.Label lblFacilityName;
		protected System.Web.UI.WebControls.HyperLink lnkMail;

		/// <summary>
		/// 新着メール
		/// </summary>
		protected Int32 categoryId;
	
		private void Page_Load(object sender, System.EventArgs e)
		{
			//新着メール
			string strHeaderKind = Convert.ToString(Session["SSHEADKIND"]);

			// "H" gives 1 and "O" gives 2. Any other value gives 3 and the same link as "O". A
			// missing session entry also gives 3, because Convert.ToString(null) returns an empty
			// string.
			switch (strHeaderKind)
			{
				case "H":
					categoryId = 1;
					lnkMail.Text = "hotel@travel-site.example";
					lnkMail.NavigateUrl = "mailto:hotel@travel-site.example";
					break;
				case "O":
					categoryId = 2;
					lnkMail.Text = "onsen@travel-site.example";
					lnkMail.NavigateUrl = "mailto:onsen@travel-site.example";
					break;
				default:
					categoryId = 3;
					lnkMail.Text = "onsen@travel-site.example";
					lnkMail.NavigateUrl = "mailto:onsen@travel-site.example";
					break;
			}
			if (!IsPostBack)
			{
				// Context.Handler is the previous page only after a Server.Transfer, so on a
				// direct request the label keeps its markup text.
				if (Context.Handler is MailRegConf)
				{
					MailRegConf mailRegConf = (MailRegConf)Context.Handler;
					this.lblFacilityName.Text = mailRegConf.FacilityName;
				}

			}
		}
		/// <summary>
		/// もどるボタン→MailInfo.aspxへ戻る
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void vCancel_Click(object sender, System.EventArgs e)
		{
			Server.Transfer("MailInfo.aspx");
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
		/// デザイナ サポートに必要なメソッドです。コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.vCancel.Click += new System.EventHandler(this.vCancel_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion
	}
}
