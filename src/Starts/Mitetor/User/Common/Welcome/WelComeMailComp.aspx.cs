/*
 * Sends the visitor on from the survey-completion page. On load it reads the admin category that
 * WelComeMailInfo stored in session under SSHEADKIND. When Button1 is clicked, it picks a site
 * root from appSettings by that category and redirects to that root's index.aspx.
 */
using System;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.User.Common;
using Starts.Mitetor.TravelBusiness;



namespace Starts.Mitetor.User.Common.Welcome
{
	/// <summary>
	///WelComeMailComp の概要の説明です。
	///</summary>
	public class WelComeMailComp : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Button Button1;
		public string strAdminCategory = "";

		private void Page_Load(object sender, System.EventArgs e)
		{
			// 在这里放置使用代码以初始化页面
			strAdminCategory = Convert.ToString(Session["SSHEADKIND"]);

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
		///デザイナ サポートに必要なメソッドです。コード エディタで変更しないでください。
		///</summary>
		private void InitializeComponent()
		{    
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void Button1_Click(object sender, System.EventArgs e)
		{
			string url = "";
			if("H".Equals(strAdminCategory))
			{
				url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"] +"index.aspx";
			}
			else if("O".Equals(strAdminCategory))
			{
				url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_OSN"] +"index.aspx";
			}
			else if("R".Equals(strAdminCategory))
			{
				url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_RRT"]+"index.aspx";
			}
			try
			{
				Response.Redirect(url);		//リダイレクト
			}
			catch(Exception){}  //後続メルマガ送信必要の為、ここではEXCEPTION無視
		}
	}
}
