/*
 * Code-behind for a plan detail page class that loads and shows one plan with its facility and
 * options. Page_Load first decides preview mode from the request path, then turns the FID, PID,
 * CID and PSN request values into padded strings and numbers with defaults. It fetches the
 * facility, plan and option tables through UI_Free and stops at the error page when either of the
 * first two is empty. It sets the head text and calls DataBind; the markup then reads the tables
 * through the getter methods. The reserve click hands the selection to the calendar list page
 * through session values.
 */
using System;
using System.ComponentModel;
using System.Configuration;
using System.Data;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.Search {
	// プラン詳細のためのコードビハインド
	public class PlanDetail_pre : Page {
		protected System.Web.UI.WebControls.ImageButton imgbtReserve1;
		protected System.Web.UI.WebControls.ImageButton imgbtReserve2;
		/// <summary>
		/// Set from the path suffix; decides whether the plan and option queries run in preview
		/// mode.
		/// </summary>
		protected bool   m_bPreview;
		protected string m_sUrlComm;
		protected string m_sUrlRoot;
		protected string m_sUrlRootImg;
		protected string m_sUrlHome;
		protected string m_sUrlHomeImg;

		protected string m_sTitle;
		protected string m_sKeyword;
		protected string m_sDescription;
		protected int    m_nFacilityId;
		protected string m_sFacilityId;
		protected int    m_nPlanCategoryId;
		protected string m_sPlanCategoryId;
		protected int    m_nPlanId;
		protected string m_sPlanId;
		protected int    m_nLodgNum;
		protected string m_sLodgNum;

		protected DataTable m_dtFacility;
		protected DataTable m_dtPlan;
		protected DataTable m_dtOption;
		/// <summary>
		/// Its OZDate value shifts the current time when the first calendar date is stored.
		/// </summary>
		Starts.Mitetor.TravelBusiness.SystemSetup sysOZDate = new Starts.Mitetor.TravelBusiness.SystemSetup();

		// コントロール（ページ）
		#region コントロール（ページ）
		// <Method>　Page_Load
		// <content>ロード</content>
		// <param name="sender">呼出し元</param>
		// <param name="e">イベント</param>
		private void Page_Load(object sender, System.EventArgs e) {
			// プレビューか否かの判定
			string sURL = Request.Path.ToLower();
			int    nNum = sURL.LastIndexOf("/");
			// Comparison runs on the lower-cased path, so any letter case matches; other pages are
			// redirected to the error page.
			if (sURL.EndsWith("plandetail.aspx")) {
				m_bPreview = false;
			} else if (sURL.EndsWith("plandetail_pre.aspx")) {
				m_bPreview = true;
			} else {
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30002=");
				return;
			}
			// パラメータ解析
			m_sFacilityId = ("" + Request.Params["FID"]).PadLeft(4, '0');
			// For example, FID "7" becomes "0007" and 7, while a missing or non-numeric FID ends
			// as "0000" and 0.
			try {
				m_nFacilityId = int.Parse(m_sFacilityId);
			} catch (Exception) {
				m_sFacilityId = "0000";
				m_nFacilityId = 0;
			}
			m_sPlanId = ("" + Request.Params["PID"]).PadLeft(5, '0');
			// A PID such as "42" becomes "00042" and 42; parse failures reset both to "00000" and
			// 0.
			try {
				m_nPlanId = int.Parse(m_sPlanId);
			} catch (Exception) {
				m_sPlanId = "00000";
				m_nPlanId = 0;
			}
			m_sPlanCategoryId = Request.Params["CID"];
			// A null CID throws inside the try, so missing and invalid values both fall back to 5.
			try {
				m_nPlanCategoryId = int.Parse(m_sPlanCategoryId.ToString());
			} catch (Exception) {
				m_sPlanCategoryId = "5";
				m_nPlanCategoryId = int.Parse("5");
			}
			m_sLodgNum = Request.Params["PSN"];
			// -1 marks "no party size given" and causes the count to be derived from the plan row
			// below.
			try {
				m_nLodgNum = int.Parse(m_sLodgNum.ToString());
			} catch (Exception) {
				m_sLodgNum = "-1";
				m_nLodgNum = -1;
			}
			// URL設定
			m_sUrlComm = ConfigurationSettings.AppSettings["URL_ROOT"];
			m_sUrlRoot = ConfigurationSettings.AppSettings["URL_ROOT_HTL"];
			m_sUrlRootImg = m_sUrlRoot + "images";
			m_sUrlHome = m_sUrlRoot + m_sFacilityId + "/";
			m_sUrlHomeImg = m_sUrlHome + "images";

			// Keeps any header kind already in session and only fills in "H" when absent.
			if (Session["SSHEADKIND"] == null) Session.Add("SSHEADKIND", "H");

			UI_Free objFree = new UI_Free();
			// 施設情報を取得
			m_dtFacility = objFree.GetFacilityInfo(m_nFacilityId);
			// Guarantees a first row exists before the Rows[0] reads here and in getFacility.
			if (m_dtFacility.Rows.Count == 0) {
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30002=");
				return;
			}
			// プラン情報を取得
			m_dtPlan = objFree.GetPlanInfo(m_nPlanId, m_nLodgNum, m_bPreview);
			// Guarantees a first plan row, which WAGAMAMA_TEXT and the lodging count below rely
			// on.
			if (m_dtPlan.Rows.Count == 0) {
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30002=");
				return;
			}
			// オプション情報を取得
			m_dtOption = objFree.GetOptionInfo(m_nFacilityId, m_nPlanId, m_bPreview);
			// わがまま設定検索キーワードの取得
			m_dtPlan.Rows[0]["WAGAMAMA_TEXT"] = objFree.GetWagamamaKeyword(m_nPlanId);
			// 宿泊人数算出
			if (m_nLodgNum == -1) {
				// An empty column pads to "0". Min "1" gives 2 when max is at least 2, else 1; any
				// other min is used as is.
				string sMin = m_dtPlan.Rows[0]["LODGING_MIN_NUMBER"].ToString().PadLeft(1, '0');
				string sMax = m_dtPlan.Rows[0]["LODGING_MAX_NUMBER"].ToString().PadLeft(1, '0');
				if (sMin == "1") {
					if (int.Parse(sMax) < 2) {
						m_nLodgNum = 1;
					} else {
						m_nLodgNum = 2;
					}
				} else {
					m_nLodgNum = int.Parse(sMin);
				}
			}
			// 固定文言設定
			this.imgbtReserve1.ImageUrl = m_sUrlRoot + "images/reservation.gif";
			this.imgbtReserve2.ImageUrl = m_sUrlRoot + "images/reserve.gif";
			// Title/ Keyword/ Description 
			m_sTitle = m_dtFacility.Rows[0]["FACILITY_NAME"] + " " + m_dtFacility.Rows[0]["PREFECTURE_NAME"] + " " + m_dtFacility.Rows[0]["AREA_NAME"] + "【OZmallの憧れホテルステイ予約】";
			m_sKeyword     = m_dtFacility.Rows[0]["FACILITY_NAME"] + "," + m_dtFacility.Rows[0]["PREFECTURE_NAME"] + "," + m_dtFacility.Rows[0]["AREA_NAME"] + ",予約";
			m_sDescription = "【8800円のホテルステイ予約】";


			// Must follow all field assignments, since binding expressions read them.
			DataBind();

		}
		#endregion

		#region 予約
		// <Method>　imgbtReserve_Click
		// <content>予約押下(Rsvlist.aspxへ遷移)</content>
		// <param name="sender">呼出し元</param>
		// <param name="e">イベント</param>
		protected void imgbtReserve_Click(object sender, System.Web.UI.ImageClickEventArgs e) {
			// These fields are refilled by Page_Load, which runs before the click event on the
			// postback.
			Session.Add("SS_RSV_FACILITY_ID", m_nFacilityId.ToString());
			Session.Add("SS_RSV_LODG_NUM", m_nLodgNum.ToString());
			Session.Add("SS_RSV_PLAN_ID", m_nPlanId.ToString());
			Session.Add("SS_RSV_PLAN_CATEGORY", m_sPlanCategoryId);
			// For example, an OZDate of 6 at 22:00 gives tomorrow's date in yyyy/MM/dd form.
			Session.Add("SS_RSV_CAL_FIRST_DATE", DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));
			Response.Redirect(m_sUrlComm + "Calendar/Rsvlist.aspx");
		}
		#endregion

		#region 施設情報取得
		// <Method>　getFacility
		// <content>施設情報取得</content>
		// <param name="itemKey">項目名</param>
		// <return>施設情報</return>
		public string getFacility(string itemKey) {
			return m_dtFacility.Rows[0][itemKey].ToString();
		}
		#endregion
		#region プラン情報取得
		// <Method>　getPlan
		// <content>プラン情報取得</content>
		// <param name="itemKey">項目名</param>
		// <return>プラン情報</return>
		public string getPlan(string itemKey) {
			return m_dtPlan.Rows[0][itemKey].ToString();
		}
		#endregion
		#region オプション取得
		// <Method>　getOption
		// <content>オプション情報取得</content>
		// <param name="index">行インデックス</param>
		// <param name="itemKey">項目名</param>
		// <return>オプション情報</return>
		public string getOption(int index, string itemKey) {
			// Valid rows are 0 to getOptionCount() - 1.
			return m_dtOption.Rows[index][itemKey].ToString();
		}
		#endregion
		#region オプション件数取得
		// <Method>　getOptionCount
		// <content>オプション件数取得</content>
		// <return>オプション件数</return>
		public int getOptionCount() {
			return m_dtOption.Rows.Count;
		}
		#endregion
		// Web フォーム デザイナで生成された初期化コード
		#region Web フォーム デザイナで生成された初期化コード
		protected override void OnInit(EventArgs e) {
			//
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要とされます。
			//
			InitializeComponent();
			// Attaching Page_Load before base.OnInit ensures it is in place when Load fires.
			base.OnInit(e);
		}
		
		// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		// コード エディタで変更しないでください。
		private void InitializeComponent() {
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
