/*
 * Preview variant of the single-stay plan page, with the same code as single. It takes the preview
 * branch when the path ends in "single_pre.aspx" and the live branch for "single.aspx". The
 * facility ID comes from the FID parameter or the path on a first load and from view state on a
 * postback. It loads the facility, plan, happy and option tables through UI_Single and redirects
 * to the error page when the facility or plan is missing. It then binds the page, and its reserve
 * click fills the reservation session keys before going to the calendar list.
 */
using System;
using System.Data;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using Starts.Mitetor.Common.User;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Hotel._0000
{
	/// <summary>
	/// single のプレビュー用ページ。
	/// </summary>
	public class single_pre : System.Web.UI.Page
	{
      #region "システム設定"

		// OZ配信月設定情報
		private SystemSetup sysOZDate = new SystemSetup();
	  #endregion

     #region"フィールド"
      protected System.Web.UI.WebControls.ImageButton imgbtReserve1;
      protected System.Web.UI.WebControls.ImageButton imgbtReserve2;

      // プレビュー表示制御
      protected bool m_bPreview;

      // OZHotelURL（Common）
      protected string m_sUrlComm;

      // OZHotelURL（表示先）
      protected string m_sUrlRoot;
      protected string m_sUrlRootImg;
      protected string m_sUrlHome;
      protected string m_sUrlHomeImg;
      // ログイン
      protected string m_sUrlLogin;
      protected string m_sUrlLogout;

      protected string m_sTitle;
      protected string m_sKeyword;
      protected string m_sDescription;

      // 施設ID
	  protected int    m_nFacilityId;
	  protected string m_sFacilityId;

      // 施設データ
      protected System.Data.DataTable m_dtFacility;
      // プランデータ
      protected System.Data.DataTable m_dtPlan;
      // HAPPYデータ
      protected System.Data.DataTable m_dtHappy;
      // OPTIONデータ
      protected System.Data.DataTable m_dtOption;

      #endregion
      private void Page_Load(object sender, System.EventArgs e)
		{
			// URLの解析
			string sScriptName = Request.Path.ToLower();    // 例：http://～/0000_hotel/sinth/0000/single.aspx
			// The last slash index is used only on the live branch, to cut out the four-character
			// folder name.
			int    nY          = sScriptName.LastIndexOf("/");

			// The path is lowercased first. "single_pre.aspx" does not end with "single.aspx", so
			// the second test decides the preview case.
			if ( sScriptName.EndsWith("single.aspx") )         // 本番
				m_bPreview = false;
			else if ( sScriptName.EndsWith("single_pre.aspx") )// プレビュー
				m_bPreview = true;
			else
			{
				Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30002=");
				return ;
			}

			// On a postback the ID is taken from view state instead of the path or FID.
			if (!IsPostBack)
			{
				//	プレビューは、パラメータから施設コードの編集を行う。
				if (!m_bPreview)
					m_sFacilityId = sScriptName.Substring(nY-4, 4);
				else
					m_sFacilityId = Request.Params["FID"].ToString().PadLeft(4,'0');

				// 施設コードから現在のＵＲＬを編集
				try
				{
					// FID=7 is padded to "0007" and parses to 7. A preview request needs an FID
					// parameter.
					m_nFacilityId = int.Parse(m_sFacilityId);
				}
				catch
				{
					// A non-numeric ID becomes 0. It only passes if a facility row exists for 0.
					m_nFacilityId = 0;
				}

				// セッションに初期値を設定
				Session.Add("SSHEADKIND",    "H");                    // ①ヘッダ区分：Ｈ
				// Session.Add overwrites existing keys, so a first load always resets the header
				// kind and facility ID.
				Session.Add("SSFACILITYID",  m_nFacilityId.ToString());   // ②施設コード
				ViewState["SSFACILITYID"] = m_nFacilityId.ToString();
			}
			else
			{
				// Restores the padded text, for example "7" becomes "0007", so the home URL
				// matches a first load.
				m_sFacilityId = Convert.ToString(ViewState["SSFACILITYID"]).PadLeft(4,'0');
				m_nFacilityId = int.Parse(m_sFacilityId);
			}
	
      // OZHotelURL（Common）
      m_sUrlComm  = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"];

      // OZHotel（表示先）
      m_sUrlRoot     = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"];
      m_sUrlRootImg  = m_sUrlRoot + "images";

      // OZHotelHome（表示先）
      m_sUrlHome    = m_sUrlRoot + m_sFacilityId +"/";
      // The home URL is the root plus the four-digit folder, and images sit beneath it.
      m_sUrlHomeImg = m_sUrlHome + "images";
      // ログイン
      m_sUrlLogin   = System.Configuration.ConfigurationSettings.AppSettings["URL_LOGIN"];
      m_sUrlLogout  = System.Configuration.ConfigurationSettings.AppSettings["URL_LOGOUT"];

      #region "データ取得"
      UI_Single sSingle = new UI_Single();

      // 施設データを取得
      m_dtFacility = sSingle.GetFacilityInfo(m_nFacilityId);

      // 施設コードの存在チェック
      if (m_dtFacility.Rows.Count == 0)
      {
         // Redirect ends the response, so later reads of facility row 0 are safe from an empty
         // table.
         Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30002=");
         return ;
      }

      // プランデータを取得
      m_dtPlan = sSingle.GetPlanInfo(m_nFacilityId, m_bPreview);
      // Plan存在チェック
      if (m_dtPlan.Rows.Count == 0)
	  {
		  // No plan means no PLAN_ID to pass to the option query, so the page stops.
		  Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30002=");
		  return ;
	  }
	  // Only the first plan row's PLAN_ID is used, both for options and in the reserve click.
	  int    nPlanId   = int.Parse(m_dtPlan.Rows[0]["PLAN_ID"].ToString());

      // HAPPYデータを取得
      m_dtHappy = sSingle.GetHappyInfo(m_nFacilityId, m_bPreview);

      // OPTIONデータを取得
      m_dtOption = sSingle.GetOptionInfo(m_nFacilityId, nPlanId, m_bPreview);
      #endregion

			imgbtReserve1.ImageUrl = m_sUrlRoot + "images/reservation_single.gif";
			imgbtReserve2.ImageUrl = m_sUrlRoot + "images/button_single.gif";

      // Title format: facility name, " 予約：", prefecture name, a space, area name, then a fixed
      // suffix.
      m_sTitle    = m_dtFacility.Rows[0]["FACILITY_NAME"] + " 予約："  + m_dtFacility.Rows[0]["PREFECTURE_NAME"] + " " +  m_dtFacility.Rows[0]["AREA_NAME"] +"【OZmallのホテル予約】";
      m_sKeyword  = m_dtFacility.Rows[0]["FACILITY_NAME"] + ",ホテル 予約," + m_dtFacility.Rows[0]["PREFECTURE_NAME"] + "," + m_dtFacility.Rows[0]["AREA_NAME"] + ",夜景," +m_dtFacility.Rows[0]["PREFECTURE_NAME"] + " ホテル," + m_dtFacility.Rows[0]["AREA_NAME"] + " ホテル,ホテル 夜景";
      m_sDescription = "憧れシティホテルで「15800円のシングルステイ」は期間限定、オズ限定のおトクな宿泊プラン。サイトで簡単に東京・横浜・千葉のホテル予約が可能。夜景も絶景!";

      // Runs the page's binding expressions, so every field set above must already hold its value.
      this.DataBind();

		}

      /// <summary>
      /// Page_Load has already run on this postback, so the facility ID and plan table are filled
      /// again.
      /// </summary>
      protected void imgbtReserve_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{

			// 予約情報のセッションセット
			Session.Add("SS_RSV_FACILITY_ID", m_nFacilityId.ToString());    // 施設コード
			Session.Add("SS_RSV_LODG_NUM", "1");							// 室数
			if (m_dtPlan.Rows.Count > 0)
			{
				Session.Add("SS_RSV_PLAN_ID"      , m_dtPlan.Rows[0]["PLAN_ID"].ToString());
			}
			Session.Add("SS_RSV_PLAN_CATEGORY",   "3"); 		// プラン区分
			// The current time plus OZDate hours, as a date. With OZDate 5, 21:00 on 30 June gives
			// "yyyy/07/01".
			Session.Add("SS_RSV_CAL_FIRST_DATE",  System.DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));	// カレンダー初期日取得
			
			// 予約登録ページへ遷移
			Response.Redirect(m_sUrlComm + "Calendar/Rsvlist.aspx");
		}
	
      #region "HAPPYデータ取得"
      // 施設データ取得
      public string getFacility(string itemKey)
      {
         // Always reads row 0, which exists once Page_Load has passed its checks.
         return m_dtFacility.Rows[0][itemKey].ToString();   
      }

      // プランデータ取得
      public string getPlan(string itemKey)
      {
         return m_dtPlan.Rows[0][itemKey].ToString(); 
      }

      // HAPPYデータ取得
      public string getHappy(int index, string itemKey)
      {
         // The happy and option tables may be empty, so callers should check the count first to
         // keep index in range.
         return m_dtHappy.Rows[index][itemKey].ToString(); 
      }
      // HAPPYデータ件数取得
      public int getHappyCount()
      {
         return m_dtHappy.Rows.Count; 
      }

      // OPTIONデータ取得
      public string getOption(int index, string itemKey)
      {
         return m_dtOption.Rows[index][itemKey].ToString(); 
      }
      // OPTIONデータ件数取得
      public int getOptionCount()
      {
         return m_dtOption.Rows.Count; 
      }

      #endregion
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
