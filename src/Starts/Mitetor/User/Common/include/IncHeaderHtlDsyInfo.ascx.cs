/*
 * On the first request of a page, records a view of the facility whose ID the hosting page set
 * through FacilityId, then stores H in the session value SSHEADKIND. Other controls here compare
 * that value with H, O and R. When the handler is the error page, both steps are skipped.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	///		IncHeaderHtlDsyInfo の概要の説明です。
	/// </summary>
	public class IncHeaderHtlDsyInfo : System.Web.UI.UserControl
	{
		protected System.Web.UI.WebControls.Label lblFacilityId;
		private string strFacilityId;

		#region プロパティ設定
		public string FacilityId{ 
			get{ return this.strFacilityId; }
			set{ this.strFacilityId = value; }
		}
		#endregion
		
		private void Page_Load(object sender, System.EventArgs e)
		{
			if( !IsPostBack )
			{
				// エラー画面だった場合は、ログを設定しない
				if(this.Context.Handler is Starts.Mitetor.User.Common.Error.Error){
					return;
				}
				// A null FacilityId reads back as empty label text, so no view is logged; a
				// non-numeric ID makes int.Parse throw.
				lblFacilityId.Text = this.FacilityId;
				// 施設IDがあるときはログを取る
				if( lblFacilityId.Text.Length != 0 )
				{
					Starts.Mitetor.TravelBusiness.Facility objFacility = new Facility();
					objFacility.InsertFacilityViewLog(int.Parse(lblFacilityId.Text),false);
				}

				//セッションパラメータを設定
				Session.Add("SSHEADKIND","H");
			}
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
