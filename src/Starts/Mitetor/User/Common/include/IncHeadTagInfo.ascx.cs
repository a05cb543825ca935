/*
 * Carries head-section values for a page. The write-only Title, KeyWord and Description properties
 * store into protected fields, and every Load, postbacks included, reads the URL_ROOT application
 * setting into m_sUrl, so m_sUrl holds that setting once Load has run.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	///		ヘッド部情報 の概要の説明です。
	/// </summary>
	public class IncHeadTagInfo : System.Web.UI.UserControl
	{
		protected string m_sTitle;
		protected string m_sKeyword;
		protected string m_sDescription;
		/// <summary>
		/// Starts empty and is replaced on every Load; it becomes null if URL_ROOT is not
		/// configured.
		/// </summary>
		protected string m_sUrl = "";
		#region プロパティ設定
		public string Title{ 
			get{ return null; }
			set{ this.m_sTitle = value; }
		}
		public string KeyWord{ 
			get{ return null; }
			set{ this.m_sKeyword = value; }
		}
		public string Description{ 
			get{ return null; }
			set{ this.m_sDescription = value; }
		}
		#endregion
		private void Page_Load(object sender, System.EventArgs e)
		{
			m_sUrl = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"];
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
