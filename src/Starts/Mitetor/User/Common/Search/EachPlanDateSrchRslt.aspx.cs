/*
 * Shows the facilities and areas that can be booked for a stay date (paraD) and plan category
 * (paraC), and sends a chosen facility on to the reservation list. Page_Load parses both query
 * values on every request, binds the area list and then the facility repeater, and shows a
 * category-specific "back to top" message when nothing is found. The item handlers build each
 * facility's links and labels from the category, and lnkbtGrade_Click hands the booking details to
 * the reservation list through session.
 */
using System;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.Search
{
	/// <summary>
	/// EachPlanDateSrchRslt の概要の説明です。
	/// </summary>
	public class EachPlanDateSrchRslt : System.Web.UI.Page
	{
		string root_url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"];
		string htl_url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"];

		/// <summary>
		/// The search object serves the list queries and the per-facility lookups that run during
		/// item binding.
		/// </summary>
		Starts.Mitetor.TravelBusiness.Search search         = new Starts.Mitetor.TravelBusiness.Search();
		SystemSetup sysOZDate = new SystemSetup();

		/// <summary>
		/// The stay date is overwritten from paraD on every request, so DateTime.Now acts only as a
		/// placeholder until then.
		/// </summary>
		public DateTime m_StayDay = DateTime.Now;
		public string	m_PlanCategory="";

		/// <summary>
		/// Set before dtArea is bound, so that dtArea_ItemDataBound can detect the last area.
		/// </summary>
		int areaListCount = 0;
		/// <summary>
		/// This is passed unchanged to every search call on the page.
		/// </summary>
		int categoryId = 1;

		#region Web フォーム デザイナで生成されたコード
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN : この呼び出しは ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			// The handlers are wired before base.OnInit so that they are in place for Load and
			// binding.
			base.OnInit(e);
		}
		
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{    
			this.dtArea.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dtArea_ItemDataBound);
			this.rptFacility.ItemDataBound += new System.Web.UI.WebControls.RepeaterItemEventHandler(this.rptFacility_ItemDataBound);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		/// <summary>
		/// The message panel and the result panel are shown in turn: the message only when no
		/// facility matches.
		/// </summary>
		protected System.Web.UI.WebControls.Label lblErrMessge;
		protected System.Web.UI.WebControls.HyperLink hylIndex;
		protected System.Web.UI.WebControls.Panel pnlMsg;
		protected System.Web.UI.WebControls.DataList dtArea;
		protected System.Web.UI.WebControls.Repeater rptFacility;
		protected System.Web.UI.WebControls.Panel pnlRsltFlag;



		#region 画面ロード
		/// <summary>
		/// Parsing happens outside the IsPostBack check, so the postback click handler still has
		/// the date and category. A bad or missing date throws into the catch.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			// The header kind is set only when the session lacks it.
			if( Session["SSHEADKIND"] ==null )Session.Add("SSHEADKIND","H");
			try
			{
				//宿泊日
				m_StayDay=DateTime.Parse(Request["paraD"].ToString());
				//カテゴリー
				m_PlanCategory=Request["paraC"].ToString();


				//画面初回表示時１回目のみ
				if(!this.IsPostBack)
				{
					//地区情報の取得
					DataTable AreaList = search.GetAreaListByEachPlanCategory(categoryId,m_StayDay,m_PlanCategory);
					// Must be read before DataBind, because each bound item compares its index
					// with this count.
					areaListCount = AreaList.Rows.Count;

					//データソースにバインド
					dtArea.DataSource = AreaList;
					dtArea.DataBind();

					//施設情報の取得
					DataTable FacilityList = search.GetFacilityListByEachPlanCategory(categoryId,m_StayDay,m_PlanCategory);

					//施設情報のバインド
					rptFacility.DataSource = FacilityList;
					// For each facility, binding also runs extra per-facility lookups in
					// rptFacility_ItemDataBound.
					rptFacility.DataBind();

					//該当施設無し
					if(FacilityList.Rows.Count==0)
					{
						// Categories other than 0, 3, 4 and 5 leave hylIndex as the markup defines
						// it.
						pnlMsg.Visible				= true;
						pnlRsltFlag.Visible			= false;

						//カテゴリー判定
						switch (m_PlanCategory)
						{
							case "0" :
								hylIndex.Text					= "8800円のプレミアムステイトップページへ";
								hylIndex.NavigateUrl			= "/Hotel/index.aspx";
								break;
							case "3" :
								hylIndex.Text					= "15800円のシングルステイトップページへ";
								hylIndex.NavigateUrl			= "/TravelLeisure/index.asp";
								break;
							case "4" :
								hylIndex.Text					= "7800円のガールズプラントップページへ";
								hylIndex.NavigateUrl			= "/TravelLeisure/index.asp";
								break;
							case "5" :
								hylIndex.Text					= "OZの憧れホテルステイトップページへ";
								hylIndex.NavigateUrl			= "/TravelLeisure/index.asp";
								break;
						}
						// The date is shown as month and day only.
						lblErrMessge.Text				= "申し訳ございませんが"+m_StayDay.ToString("MM月dd日")+"に予約できる施設はありませんでした。";
					}

					// Stops caching only on the first load, so returning to the page fetches fresh
					// availability.
					this.NoCache();
				}
			}
			catch
			{
				Response.Redirect( System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr3002=" ) ;
			}			
		
		}

		#endregion

		#region リピータのデータバインド用イベントハンドラ
		/// <summary>
		/// リピータのデータバインド用イベントハンドラ
		/// 【概要】リピータにデータをバインドする際に発生します。
		/// 【作成】14/01/15
		/// </summary>
		private void rptFacility_ItemDataBound(object sender, RepeaterItemEventArgs e)
		{
			//施設IDの取得
			string FaId = ((Label)e.Item.FindControl("lblFacilityId")).Text.PadLeft(4,'0');

			//施設ＨＴＭＬへのリンク生成
			HyperLink hylFacilityLink = (HyperLink)e.Item.FindControl("hylFacility");

			// The facility page depends on the category, and any category not listed leaves
			// NavigateUrl unset.
			switch (m_PlanCategory)
			{
				case "0" :
					hylFacilityLink.NavigateUrl = htl_url + FaId + "/8800.aspx"; 
					break;
				case "3" :
					hylFacilityLink.NavigateUrl = htl_url + FaId + "/single.aspx"; 
					break;
				case "4" :
					hylFacilityLink.NavigateUrl = htl_url + FaId + "/girls.aspx"; 
					break;
				case "5" :
					hylFacilityLink.NavigateUrl = htl_url + FaId + ""; 
					break;
			}

			//施設画像の取得
			System.Web.UI.WebControls.Image imghotel = (System.Web.UI.WebControls.Image)e.Item.FindControl("imghotel");
			//画像のURL文字列にある「ffff」を施設ＩＤに置換
			imghotel.ImageUrl = htl_url + imghotel.ImageUrl.Replace("ffff", FaId);

			//画像へのハイパーリンクの取得
			HyperLink hylHotel = (HyperLink)e.Item.FindControl("hylHotel");
			//施設名へのハイパーリンクと同一のURLになるようリンクを指定
			hylHotel.NavigateUrl = hylFacilityLink.NavigateUrl;

			//ｾﾞｲｶﾝﾌﾟﾗﾝﾌﾟﾗｽplus+最低金額
			string strPlanGradeMnn		= ((Label)e.Item.FindControl("lblPlanGrade_Min")).Text;
			// A maximum of "0" hides the upgrade-price button. Otherwise, a plan count of "1"
			// hides the grade button. Both conditions are compared as text, not as numbers.
			string strPlanGradeMax		= ((Label)e.Item.FindControl("lblPlanGrade_Max")).Text;
			//含感度プラン数
			string strPlanCount			= ((Label)e.Item.FindControl("lblPlanCount")).Text;

			//　含感度○×切替
			Label		lblgrade		= (Label)e.Item.FindControl("lblGrade");
			// All four toggles get fixed texts first, and then the checks below decide which
			// control stays visible.
			lblgrade.Text				= "×";

			// 含感度▲▼切替
			LinkButton	lnkbtGrade	= (LinkButton)e.Item.FindControl("lnkbtGrade");
			lnkbtGrade.Text				= "○";
			
			// UP価格○×切替
			Label		lblupgrade		= (Label)e.Item.FindControl("lblUPGrade");
			lblupgrade.Text				= "×";

			// UP価格▲▼切替
			LinkButton	lnkbtUPgrade	= (LinkButton)e.Item.FindControl("lnkbtUPGrade");
			lnkbtUPgrade.Text				= "○";

			//ｾﾞｲｶﾝﾌﾟﾗﾝﾌﾟﾗｽplus上価格（料金の差がない場合）
			if(strPlanGradeMax == "0")
			{
				//UP価格▲▼切替
				lnkbtUPgrade.Visible	= false;
				//UP価格○×切替
				lblupgrade.Visible			= true;
			}
			//ｾﾞｲｶﾝﾌﾟﾗﾝﾌﾟﾗｽplus
			else if(strPlanCount == "1")
			{
				//　含感度▲▼切替
				lnkbtGrade.Visible		= false;
				//　含感度○×切替
				lblgrade.Visible			= true;
			}

			//カテゴリーが０(8800プラン)の場合
			if(m_PlanCategory == "0"){
				Label	lblHappyPriceName = (Label)e.Item.FindControl("lblHappyPriceName");
				// Only category 0 shows the special-offer name, looked up for each facility.
				lblHappyPriceName.Text = "【本日の特典】"+search.GetHappyPriceNameByFacilityId(FaId);
				lblHappyPriceName.Visible = true;
			}

			//ルームタイプの取得
			//施設IDから、プラン名・プラン名（プラス）・プラン名（プラスプラス）を取得後、カテゴリーでの振り分け、"/"で連結する。
			Label		lblRoomType		= (Label)e.Item.FindControl("lblRoomType");
            // A separate lookup runs for each facility, using the same date and category as the
            // list query.
            lblRoomType.Text			= search.GetPlanTypeByFacilityId(FaId,categoryId,m_StayDay,m_PlanCategory);
		}

		#endregion

		
		#region  地区情報データバインド
		/// <summary>
		/// 地区情報データバインド時に発生
		/// 【概要】データバインド時処理を行います
		/// 【作成】14/01/17
		/// </summary>
		private void dtArea_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			// Example: with 7 areas, the line break shows after items with indexes 2, 5 and 6 (the
			// last).
			Label lblGamma = (Label)e.Item.FindControl("lblGamma");

			//３エリア毎、および最後のエリアの後に改行
			if((e.Item.ItemIndex+1)%3 == 0 || e.Item.ItemIndex+1 == areaListCount)lblGamma.Visible = true;

		}
		#endregion
	
		#region プレミア空予約情報保存する用イベントハンドラー
		/// <summary>
		/// プレミア空予約情報保存する用イベントハンドラー
		/// 【概要】プレミア空
		/// 【作成】14/01/21
		/// </summary>
		protected void lnkbtGrade_Click(object sender, System.EventArgs e)
		{
			//イベント発生元のオブジェクトからクリックされたアイテムを取得
			RepeaterItem Rpt_item = (RepeaterItem)((LinkButton)sender).NamingContainer;

			//取得したアイテムから施設IDを取得
			string fa_id = ((Label)Rpt_item.FindControl("lblFacilityId")).Text;
			// The ID is the raw label text, without the padding used for URLs.
			Session.Add("SS_RSV_FACILITY_ID",fa_id);

			//ｾﾞｲｶﾝﾌﾟﾗﾝﾌﾟﾗｽ/plusでの予約の場合は泊数を格納する
			//　８８００円泊数２           15800円泊数１                  7800円泊数３
			switch (m_PlanCategory)
			{
				case "0":
					Session.Add("SS_RSV_LODG_NUM","2");
					break;
				case "3":
					Session.Add("SS_RSV_LODG_NUM","1");
					break;
				case "4":
					Session.Add("SS_RSV_LODG_NUM","3");
					break;
			}

			//予約カテゴリー
			Session.Add("SS_RSV_PLAN_CATEGORY",m_PlanCategory);
			// Category 5 sets no lodging count, so any earlier SS_RSV_LODG_NUM stays in session.
			// The removal here clears an earlier plan choice.
			Session.Remove("SS_RSV_PLAN_ID");

			//宿泊開始日セット
			Session.Add("SS_RSV_STAY_FROM_DAY",m_StayDay.ToString("yyyy/MM/dd"));

			//予約一覧にカレンダー初日渡す用セッション
			Session.Add("SS_RSV_CAL_FIRST_DATE",System.DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));

			//予約一覧に行く
			Response.Redirect( root_url + "Calendar/Rsvlist.aspx" ) ;

		}
		#endregion
	
		//キャッシュ保存しない
		private void NoCache()
		{
			Response.Buffer = true;
			// The expiry is set in the past and caching is disabled, so browsers and proxies
			// re-request the page.
			Response.ExpiresAbsolute = System.DateTime.Now.AddSeconds(-1d);
			Response.Expires = 0;
			Response.CacheControl = "no-cache";
		}
	}
}
