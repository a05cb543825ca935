/*
 * Entry page that sets the session header kind to "H" on each load, but only when no value is
 * present yet.
 */
using System;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using Starts.Mitetor.Common.User;

namespace Starts.Mitetor.User.Hotel.affiliate.verita
{
	/// <summary>
	/// index の概要の説明です。
	/// </summary>
	public class index : System.Web.UI.Page
	{
		private void Page_Load(object sender, System.EventArgs e)
		{
			// BirthdayHappyInfo redirects when SSHEADKIND is missing or not "H". The null guard
			// keeps a value that is already present.
			if (Session["SSHEADKIND"] == null)
				Session.Add("SSHEADKIND", "H");						// ①ヘッダ区分：Ｈ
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
	}
}
