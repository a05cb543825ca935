/*
 * Shows a hotel's facility page in live or preview mode, chosen by whether the request path ends
 * in facility.aspx or facility_pre.aspx. Page_Load resolves a four-digit facility ID, from the
 * folder name live or the FID parameter in preview, and on postback reads it back from session. It
 * then builds base URLs and loads the facility row through UI_Institution. Three facility lists
 * are fetched by category code, the page metadata is set and the page is data-bound. The getter
 * methods expose those tables to the markup's binding expressions.
 */
using System;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Configuration;

using Starts.Mitetor.TravelCommon.Common;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Hotel._0000
{
	public partial class Facility_pre : System.Web.UI.Page
	{
		#region メンバ変数
		
		// プレビューフラグ
		protected bool m_bPreview;
		
		// URL
		protected string m_sUrlComm;
		protected string m_sUrlRoot;
		protected string m_sUrlRootImg;
		protected string m_sUrlHome;
		protected string m_sUrlHomeImg;
		protected string m_sUrlReserve;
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
		// 癒し処情報
		protected DataTable m_dtHealing;
		// レストラン情報
		protected DataTable m_dtRestaurant;
		// その他施設情報
		protected DataTable m_dtOther;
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
			// pos marks the last slash; the four characters before it are the facility folder,
			// e.g. "0123" in "/hotel/0123/facility.aspx".
			int    pos = strUrl.LastIndexOf("/");

			// Suffix tests run on the lower-cased path; any other page name goes to the error page
			// and returns.
			if(strUrl.EndsWith("facility.aspx"))//本番
				m_bPreview = false;
			else if(strUrl.EndsWith("facility_pre.aspx"))//プレビュー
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
					// "12" becomes "0012" and parses to 12; a missing FID converts to an empty
					// string, pads to "0000" and parses to 0.
					m_nFacilityId = int.Parse(m_sFacilityId);
				}catch{
					m_nFacilityId = 0;
				} 
				Session.Add("SSHEADKIND", "H");
				Session.Add("SSFACILITYID", m_nFacilityId.ToString());
			}else{
				// On postback the ID comes from the session value written on first load, not from
				// ViewState, and is re-padded to four digits.
				m_sFacilityId = Convert.ToString(Session["SSFACILITYID"]).PadLeft(4,'0');
				// Sits outside a try block, so a non-numeric session value throws here.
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
			// Example: ID "0012" gives a home URL of URL_ROOT_HTL + "0012/" and images under
			// "0012/images".
			m_sUrlHomeImg = m_sUrlHome + "images";
			m_sUrlLogin = ConfigurationSettings.AppSettings["URL_LOGIN"];
			m_sUrlLogout = ConfigurationSettings.AppSettings["URL_LOGOUT"];
			#endregion

			//施設情報を取得する
			UI_Institution obj = new UI_Institution();
			// Loaded on every request; an empty result redirects, and a one-argument redirect ends
			// the response, so the lists below are never fetched for an unknown facility.
			m_dtFacility = obj.GetFacilityInfo(m_nFacilityId);
			if(m_dtFacility.Rows.Count == 0)
			{
				//施設情報が取得できなかったときはエラーページへ
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"]+"Error/Error.aspx?ScrErr30002=");
			}else{

				//癒し処情報を取得する
				m_dtHealing = obj.GetInstitutionInfo(m_nFacilityId, "1", m_bPreview);
				//レストラン
				m_dtRestaurant = obj.GetInstitutionInfo(m_nFacilityId, "2", m_bPreview);
				//その他施設情報
				m_dtOther = obj.GetInstitutionInfo(m_nFacilityId, "3", m_bPreview);

				// メタキーワードの作成
				m_sTitle = m_dtFacility.Rows[0]["FACILITY_NAME"] + " " + m_dtFacility.Rows[0]["PREFECTURE_NAME"] + " " + m_dtFacility.Rows[0]["AREA_NAME"] + "【OZmallの憧れホテルステイ予約】";
				// Concatenating row objects calls ToString, so a DBNull column adds an empty
				// string.
				m_sKeyword = m_dtFacility.Rows[0]["FACILITY_NAME"] + "," + m_dtFacility.Rows[0]["PREFECTURE_NAME"] + "," + m_dtFacility.Rows[0]["AREA_NAME"] + ",予約";
				m_sDescription = "【8800円のホテルステイ予約】";

				//データをバインド
				Page.DataBind();
			}
		}
		#endregion

		#region 表示処理
		/// <summary>
		/// Reads row 0, which is present whenever DataBind ran.
		/// </summary>
		public string getFacility(string itemKey)
		{
			return m_dtFacility.Rows[0][itemKey].ToString();
		}

		/// <summary>
		/// The index/count pairs let the markup loop over each list; index must be below the
		/// matching count.
		/// </summary>
		public string getHealing(int index, string itemKey)
		{
			return m_dtHealing.Rows[index][itemKey].ToString();
		}

		public int getHealingCount()
		{
			return m_dtHealing.Rows.Count;
		}

		public string getRestaurant(int index, string itemKey)
		{
			return m_dtRestaurant.Rows[index][itemKey].ToString();
		}

		public int getRestaurantCount()
		{
			return m_dtRestaurant.Rows.Count;
		}

		public string getOther(int index, string itemKey)
		{
			return m_dtOther.Rows[index][itemKey].ToString();
		}

		public int getOtherCount()
		{
			return m_dtOther.Rows.Count;
		}
		#endregion
		

		#region Web フォーム デザイナで生成されたコード 
		/// <summary>
		/// Page_Load is attached before base.OnInit runs.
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
