/*
 * Stores header strings for a page. Assigning Title, KeyWord or Description writes the value into
 * the public fields strTitle, strKeyWord and strDescription, and no other member of the control
 * reads or changes them after that.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	///		ヘッダー部_エラー情報 の概要の説明です。
	/// </summary>
	public class IncHeadErrInfo : System.Web.UI.UserControl
	{
		/// <summary>
		/// Null until the page assigns Title; strKeyWord and strDescription behave the same with
		/// their own setters.
		/// </summary>
		public string strTitle;
		public string strKeyWord;
		public string strDescription;
		#region プロパティ設定
		public string Title{ 
			get{ return null; }
			set{ this.strTitle = value; }
		}
		public string KeyWord{ 
			get{ return null; }
			set{ this.strKeyWord = value; }
		}
		public string Description{ 
			get{ return null; }
			set{ this.strDescription = value; }
		}
		#endregion
		private void Page_Load(object sender, System.EventArgs e)
		{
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
