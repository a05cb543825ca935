using System;
using System.Web;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace Starts.Mitetor.User.Common.include {
	public class IncMenuHtlInfo_B : System.Web.UI.UserControl
	{		
		#region ページロード
		// 表示フォームロード
		private void Page_Load(object sender, System.EventArgs e)
		{
		}
		#endregion

		/// <summary>
		///		デザイナ サポートに必要なメソッドです。このメソッドの内容を
		///		コード エディタで変更しないでください。
		/// </summary>
		override protected void OnInit( EventArgs e )
		{
			//
			// CODEGEN : この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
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
			this.Load += new System.EventHandler( this.Page_Load );
		}
	}
}
