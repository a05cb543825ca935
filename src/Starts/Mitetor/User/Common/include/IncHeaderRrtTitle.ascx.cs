using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	///		IncHeaderRrtTitle の概要の説明です。
	/// </summary>
	public class IncHeaderRrtTitle : System.Web.UI.UserControl
	{

		private void Page_Load(object sender, System.EventArgs e)
		{
			if( Convert.ToString(Session["SSHEADKIND"]).Equals("R") )
				this.Visible = true;
			else
				this.Visible = false;
		}

		#region Web フォーム デザイナで生成されたコード
		/// <summary>
		/// コントロールのインスタンス化
		/// </summary>
		protected override void OnInit(EventArgs e)
		{
			//
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
		
			base.OnInit(e);
		}
		
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。
		/// このメソッドの内容をコード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
