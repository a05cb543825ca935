/*
 * Drives a plan page that can be reached at a live or a preview address. The request path's ending
 * sets m_bPreview, which controls where the four-digit facility ID is read from and which data
 * UI_Girls returns. On first load the ID is saved in session and ViewState; postbacks read it back
 * from ViewState. Each request then reloads facility, plan, scene-image and option tables, sets
 * buttons and metadata, and data-binds. The reserve click stores booking defaults in session and
 * redirects to the availability calendar.
 */
using System;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Configuration;

using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.TravelCommon.Common;

namespace Starts.Mitetor.User.Hotel._0000
{
	public partial class girls_pre : System.Web.UI.Page
	{
		#region メンバ変数

		protected System.Web.UI.WebControls.ImageButton imgbtReserve1;
		protected System.Web.UI.WebControls.ImageButton imgbtReserve2;

		// プレビューフラグ
		protected bool m_bPreview;

		// URL
		protected string m_sUrlComm;
		protected string m_sUrlRoot;
		protected string m_sUrlRootImg;
		protected string m_sUrlHome;
		protected string m_sUrlHomeImg;
		protected string m_sUrlLogin;
		protected string m_sUrlLogout;

		// メタデータ
		protected string m_sTitle;
		protected string m_sKeyword;
		protected string m_sDescription;
		
		// ホテルID
		protected int m_nFacilityId;
		protected string m_sFacilityId;
		
		// 施設情報
		protected DataTable m_dtFacility;
		// プラン情報
		protected DataTable m_dtPlan;
		// シーン画像情報
		protected DataTable m_dtHappy;
		// オプション情報
		protected DataTable m_dtOption;

		// OZ日付
		SystemSetup sysOZDate = new SystemSetup();
		#endregion

		#region イベント

		/// <summary>
		/// ページロードイベント
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			#region ページ認証チェック
			
			// URLをチェックしてプレビューフラグを立てる
			// プロトコル以下のURLを取得して小文字にする
			string strUrl = Request.Path.ToLower();
			// The four characters before the last slash are the facility folder; in
			// "/hotel/0456/girls_pre.aspx" pos is 11 and the substring is "0456".
			int    pos = strUrl.LastIndexOf("/");

			// Live and preview names cannot both match; any other page name is sent to the error
			// page.
			if(strUrl.EndsWith("girls.aspx"))//本番
				m_bPreview = false;
			else if(strUrl.EndsWith("girls_pre.aspx"))//プレビュー
				m_bPreview = true;
			else{
				//異常時はエラー画面に遷移する
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"]+"Error/Error.aspx?ScrErr30002=");
				return;
			}
			#endregion


			// 初回表示処理
			if(!IsPostBack)
			{
				// URLからホテルIDを取得します
				if (m_bPreview==false)
					m_sFacilityId = strUrl.Substring(pos-4,4);
				else
					m_sFacilityId = Convert.ToString(Request.Params["FID"]).PadLeft(4,'0');
				
				//Int型に変更する（失敗した場合は0とする）
				try{
					// In preview, FID "45" pads to "0045" and parses to 45; an absent FID pads to
					// "0000" and gives 0, as does any unparsable value.
					m_nFacilityId = int.Parse(m_sFacilityId);
				}catch{
					m_nFacilityId = 0;
				} 
				// These replace any earlier session values for the header kind and current
				// facility.
				Session.Add("SSHEADKIND", "H");
				Session.Add("SSFACILITYID", m_nFacilityId.ToString());
				// A postback reads the ID from here, because the parsing above runs only on first
				// load.
				ViewState["FACILITYID"] = m_nFacilityId.ToString();
			}else{
				// Re-padding turns "45" back into "0045" so the folder URLs keep four digits.
				m_sFacilityId = Convert.ToString(ViewState["FACILITYID"]).PadLeft(4,'0');
				m_nFacilityId = int.Parse(m_sFacilityId);
			}
			

			#region URL生成
			// つなぎページ用の共通画面へのURLを生成します(TOP・ヘッダーなど）
			m_sUrlComm = ConfigurationSettings.AppSettings["URL_ROOT"];

			// つなぎページ用画像へのURLを生成します
			m_sUrlRoot = ConfigurationSettings.AppSettings["URL_ROOT_HTL"];
			m_sUrlRootImg = m_sUrlRoot + "images";

			// ドメイン以降のURLを生成します（ルート）
			m_sUrlHome = m_sUrlRoot + m_sFacilityId + "/";
			// Example: ID "0045" gives home URL_ROOT_HTL + "0045/" and images under "0045/images".
			m_sUrlHomeImg = m_sUrlHome + "images";
			m_sUrlLogin = ConfigurationSettings.AppSettings["URL_LOGIN"];
			m_sUrlLogout = ConfigurationSettings.AppSettings["URL_LOGOUT"];			
			#endregion

			//施設情報を取得する
			UI_Girls obj = new UI_Girls();
			// Tables reload on every request, so the click handler sees current data; an empty
			// facility or plan result ends the response with a redirect.
			m_dtFacility = obj.GetFacilityInfo(m_nFacilityId);
			if(m_dtFacility.Rows.Count == 0)
			{
				//施設情報が取得できなかったときはエラーページへ
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"]+"Error/Error.aspx?ScrErr30002=");
			}else{

				//プラン基本情報を取得する
				m_dtPlan = obj.GetPlanInfo(m_nFacilityId, m_bPreview);
				if(m_dtPlan.Rows.Count == 0)
				{
					//プラン基本情報が取得できなかったときはエラーぺージへ
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"]+"Error/Error.aspx?ScrErr30002=");
				}else{

					// Only the first plan row is used, and its PLAN_ID selects the options.
					int nPlanId = int.Parse(m_dtPlan.Rows[0]["PLAN_ID"].ToString());
					//シーン画像情報を取得する
					m_dtHappy = obj.GetHappyInfo(m_nFacilityId, m_bPreview);
					//オプション情報を取得する
					m_dtOption = obj.GetOptionInfo(m_nFacilityId, nPlanId, m_bPreview);

					// Button images are taken from the shared hotel image folder.
					imgbtReserve1.ImageUrl = m_sUrlRoot + "images/reservation_girls.gif";
					imgbtReserve2.ImageUrl = m_sUrlRoot+"images/button_girls.gif";

					// メタキーワードの作成
					m_sTitle = m_dtFacility.Rows[0]["FACILITY_NAME"] + " 予約：" + m_dtFacility.Rows[0]["PREFECTURE_NAME"] + " " + m_dtFacility.Rows[0]["AREA_NAME"] + "【OZmallのホテル予約】";
					// Concatenating row objects calls ToString, so a DBNull column contributes an
					// empty string.
					m_sKeyword = m_dtFacility.Rows[0]["FACILITY_NAME"] + ",ホテル 予約," + m_dtFacility.Rows[0]["PREFECTURE_NAME"] + "," + m_dtFacility.Rows[0]["AREA_NAME"] + ",夜景," + m_dtFacility.Rows[0]["PREFECTURE_NAME"] + " ホテル," + m_dtFacility.Rows[0]["AREA_NAME"] + " ホテル,ホテル 夜景";
					m_sDescription = "憧れシティホテルで「7800円のガールズステイ」は期間限定、オズ限定のおトクな宿泊プラン。サイトで簡単に東京・横浜・千葉のホテル予約が可能。夜景も絶景!";

					//データをバインド
					Page.DataBind();
				}
			}
		}
		
		#region 予約ボタンクリック
		/// <summary>
		/// ASP.NET raises this after Page_Load, which has already restored the ID and plan table.
		/// The guest count "3" and category "4" are constants. The date is the current time moved
		/// by OZDate hours, e.g. -5 at 03:00 gives the previous day.
		/// </summary>
		protected void imgbtReserve_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{
			//　施設ＩＤ
			Session.Add("SS_RSV_FACILITY_ID", m_nFacilityId.ToString());
			//宿泊人数
			Session.Add("SS_RSV_LODG_NUM", "3");
			//プランＩＤ
			if(m_dtPlan.Rows.Count>0)
				Session.Add("SS_RSV_PLAN_ID",m_dtPlan.Rows[0]["PLAN_ID"].ToString());
			//入力施設の基本プランのカテゴリ
			Session.Add("SS_RSV_PLAN_CATEGORY", "4");
			//カレンダーの開始日付
			Session.Add("SS_RSV_CAL_FIRST_DATE", DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));
			
			//空室検索画面に遷移
			Response.Redirect(m_sUrlComm + "Calendar/Rsvlist.aspx");
		}
		#endregion
		#endregion

		#region 表示処理

		/// <summary>
		/// Reads row 0; valid because DataBind runs only once all tables have rows where required.
		/// </summary>
		public string getFacility(string itemKey)
		{
			return m_dtFacility.Rows[0][itemKey].ToString();
		}

		public string getPlan(string itemKey)
		{
			return m_dtPlan.Rows[0][itemKey].ToString();
		}

		/// <summary>
		/// index must be below getHappyCount().
		/// </summary>
		public string getHappy(int index, string itemKey)
		{
			return m_dtHappy.Rows[index][itemKey].ToString();
		}

		public int getHappyCount()
		{
			return m_dtHappy.Rows.Count;
		}

		public string getOption(int index, string itemKey)
		{
			return m_dtOption.Rows[index][itemKey].ToString();
		}

		public int getOptionCount()
		{
			return m_dtOption.Rows.Count;
		}
		#endregion

		#region Web フォーム デザイナで生成されたコード 
		/// <summary>
		/// Page_Load is attached here before the base initialisation runs.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: この呼び出しは ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		///		デザイナ サポートに必要なメソッドです。
		///		このメソッドの内容をコード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{    
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
