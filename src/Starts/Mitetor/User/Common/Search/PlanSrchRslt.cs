/*
 * Shows one page of plan search results. Page_Load reads the stay date, guest count, plan type and
 * price range from session (or fixed values when the TestFlag setting is true), and reads a
 * zero-based page number and a sort key from the query string. GetPlanListWithSort first gets the
 * total count and stops with a message when it is zero; otherwise it asks for 20 rows starting at
 * page × 20, and the DataList's ItemDataBound handler fills each row's image and links. MakePage
 * then builds the previous/next links from the shared fields curPageNum, totalCount and sortType,
 * so the count must be fetched before the links are made.
 */
using System;
using System.Data;
using Starts.Mitetor.TravelBusiness;
using System.Web.UI;
using System.Web.UI.WebControls;
using Starts.Mitetor.Common;
using SortKeyGetPlanListBySearch = Starts.Mitetor.TravelBusiness.Search.SortKeyGetPlanListBySearch;

namespace Starts.Mitetor.User.Common.Search
{
	/// <summary>
	/// PlanSrchRslt の概要の説明です。
	/// </summary>
	public class PlanSrchRslt : System.Web.UI.Page
	{
		/// <summary>
		/// セッションのキー
		/// </summary>
		private const string PARA_KEY_DATE 	  		= "PARA_KEY_DATE";
		private const string PARA_KEY_PLAN_TYPE_ID	= "PARA_KEY_PLAN_TYPE_ID";
		private const string PARA_KEY_PLAN_TYPE_NAME= "PARA_KEY_PLAN_TYPE_NAME";
		private const string PARA_KEY_FROM_PRICE	= "PARA_KEY_FROM_PRICE";
		private const string PARA_KEY_TO_PRICE		= "PARA_KEY_TO_PRICE";
		/// <summary>
		/// Session keys under which the search conditions are expected; GetParamFromSession reads
		/// each of them.
		/// </summary>
		private const string PARA_KEY_NUM			= "PARA_KEY_NUM";
		
		/// <summary>
		/// リクエストに付加するページ、ソートのパラメータ
		/// </summary>
		private const string PARA_PAGE			= "page";
		/// <summary>
		/// Query string names; every link this page builds points back to PlanSrchRslt.aspx with
		/// these parameters.
		/// </summary>
		private const string PARA_SORT_KEY		= "sort";		

		/// <summary>
		/// １ページに表示する件数
		/// </summary>
		private const int CNT_INPAGE = 20;
		
		/// <summary>
		/// タイトル: ラベル
		/// </summary>
		protected System.Web.UI.WebControls.Label lblTitle;
		/// <summary>
		/// 前ページ：ラベル
		/// </summary>
		protected System.Web.UI.WebControls.HyperLink LinkPrev;
		/// <summary>
		/// 次のページ：ラベル
		/// </summary>
		protected System.Web.UI.WebControls.HyperLink LinkNext;
		/// <summary>
		/// 検索結果表示DataList
		/// </summary>
		protected System.Web.UI.WebControls.DataList dlResultList;
		/// <summary>
		/// 地域ソート:ハイパーリンク
		/// </summary>
		protected System.Web.UI.WebControls.HyperLink LinkAreaSort;
		/// <summary>
		/// 施設種別ソート:ハイパーリンク
		/// </summary>
		protected System.Web.UI.WebControls.HyperLink LinkFacilitySort;
		/// <summary>
		/// 料金ソートソート:ハイパーリンク
		/// </summary>
		protected System.Web.UI.WebControls.HyperLink LinkPriceSort;
		/// <summary>
		/// エラーメッセージ
		/// </summary>
		protected System.Web.UI.WebControls.Label lblErrorMsg;
		/// <summary>
		/// タイトル2: ラベル
		/// </summary>
		protected System.Web.UI.WebControls.Label lblTitle2;
		/// <summary>
		/// Set to 1, 2 or 3 by GetCategoryIdFromSession, which picks the value from the SSHEADKIND
		/// session value.
		/// </summary>
		protected int categoryId;
		/// <summary>
		/// 表示するページ番号を保有する変数
		/// </summary>
		private int curPageNum;
		/// <summary>
		/// 総件数を保有する変数
		/// </summary>
		private int totalCount;
		/// <summary>
		/// 検索結果ページへのURL接頭辞
		/// </summary>
		protected string urlRoot = string.Empty;
		/// <summary>
		/// ソートキー
		/// </summary>
		private int	sortType = -1;
		/// <summary>
		/// 標準の画像URL接頭辞
		/// </summary>
		private string imagePrefix = string.Empty;
		/// <summary>
		/// 宿泊日
		/// </summary>
		private System.DateTime keyDate;
		/// <summary>
		/// プランタイプID
		/// </summary>
		private string optKeyPlanTypeId = string.Empty;
		/// <summary>
		/// プランタイプ名
		/// </summary>
		private string optKeyPlanTypeName = string.Empty;
		/// <summary>
		/// 価格開始値(From)
		/// </summary>
		private string optKeyFromPrice = string.Empty;
		/// <summary>
		/// 価格終了値(To)
		/// </summary>
		private string optKeyToPrice = string.Empty;
		/// <summary>
		/// 利用人数
		/// </summary>
		private string keyNum = string.Empty;
		/// <summary>
		/// フラグ
		/// </summary>
		private bool FLAG_TEST = Convert.ToBoolean(System.Configuration.ConfigurationSettings.AppSettings["TestFlag"]);		
		/// <summary>
		/// クエリ用ロジック
		/// </summary>
		private Starts.Mitetor.TravelBusiness.Search     search = new Starts.Mitetor.TravelBusiness.Search();
		/// <summary>
		/// 処理中警告フラグ
		/// </summary>
		protected bool errFlag = false;

		/// <summary>
		/// ページロード時に処理
		/// ページを取得するのみならず、宿泊日、人数、プランタイプ、価格をあわせて表示する
		/// また、ソートとページも。
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Page_Load(object sender, System.EventArgs e)
		{				
			//宿泊日＆人数をセッションカテゴリから取得し、保持
			//プランタイプIDを取得
			if (FLAG_TEST == false)
			{
				//かてごりIDを取得
				categoryId = GetCategoryIdFromSession();
				// Without a stay date and guest count in session, the page returns here, before
				// the title, the list and the paging links are set.
				if(GetParamFromSession() == false)
					return;
			}
			else
			{
				// Fixed search conditions used when TestFlag is true, so the page can run without
				// session values.
				categoryId    = 1;
				keyDate				= Convert.ToDateTime("2005/11/2");
				keyNum				= "2";
				optKeyPlanTypeId	= "11";
				optKeyPlanTypeName	= "PlanType";
				optKeyFromPrice		= "8000";
				optKeyToPrice		= "20000";
			}
			//リクエストからパラメータを取得
			object objPage = Request.QueryString.Get(PARA_PAGE);

			// A missing page parameter means the first page (0). A value that is not an integer
			// makes Convert.ToInt32 throw.
			if ( objPage == null)
				curPageNum = 0;
			else
				curPageNum = Convert.ToInt32(objPage);

			//ソートURLにページを加えておく
			SetSortUrl();
					
			// The same condition text is shown in both title labels.
			lblTitle.Text = GetSearchTitle();
			lblTitle2.Text = lblTitle.Text;

			DataTable	dt = null;
	
			// When no sort parameter is given, sortType stays -1 and key 0 is used for the query,
			// so the paging links leave the sort parameter out.
			if(Request.QueryString.Get(PARA_SORT_KEY) != null)
			{		
				sortType = Convert.ToInt32(Request.QueryString.Get(PARA_SORT_KEY));
				dt = GetPlanListWithSort((SortKeyGetPlanListBySearch)sortType);
			}
			else
			{
				dt = GetPlanListWithSort((SortKeyGetPlanListBySearch)0);
			}
		
			// A null table means the count was zero and CheckResult has already set the message,
			// so binding and the paging links are skipped.
			if(dt == null)				
				return;			
			
			// DataBind raises ItemDataBound once per row, which runs dlResultList_ItemDataBound.
			dlResultList.DataSource = dt;
			dlResultList.DataBind();			
			//ページ移動リンクを設定
			MakePage();
		}

		/// <summary>
		/// セッションからカテゴリを取得する
		/// </summary>
		private int GetCategoryIdFromSession()
		{
			// Convert.ToString turns a missing session value into an empty string, which falls to
			// the default case.
			string strKind = Convert.ToString(Session["SSHEADKIND"]);
			switch (strKind)
			{
				// "H" selects category 1, "O" selects category 2, and any other value selects
				// category 3. Each case also sets the URL root used for the links in the result
				// rows.
				case "H":
					urlRoot		 = Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"]);
					imagePrefix	= Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"]);
					return 1;					
				case "O":	
					urlRoot		 = Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_OSN"]);
					imagePrefix	= Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_OSN"]);
					return 2;					
				default:
					urlRoot		 = Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_RRT"]);
					imagePrefix	= Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_OSN"]);
					return 3;					
			}			
		}

		/// <summary>
		/// ソート用URLを設定する
		/// </summary>
		private void SetSortUrl()
		{
			// The sort links keep the current page, so changing the order stays on the same page.
			// On page 0 the page parameter is left out because a missing page already reads as 0.
			if (curPageNum > 0)
			{
				LinkAreaSort.NavigateUrl = "PlanSrchRslt.aspx?sort=" + 0 + "&page=" + Convert.ToString(curPageNum);
				LinkFacilitySort.NavigateUrl = "PlanSrchRslt.aspx?sort=" + 1 + "&page=" + Convert.ToString(curPageNum);
				LinkPriceSort.NavigateUrl = "PlanSrchRslt.aspx?sort=" + 2 + "&page=" + Convert.ToString(curPageNum);
			}
			else			
			{
				LinkAreaSort.NavigateUrl = "PlanSrchRslt.aspx?sort=" + 0;
				LinkFacilitySort.NavigateUrl = "PlanSrchRslt.aspx?sort=" + 1;
				LinkPriceSort.NavigateUrl = "PlanSrchRslt.aspx?sort=" + 2;
			}
		}
		/// <summary>
		/// セッションからパラメータを取得する
		/// </summary>
		/// <returns></returns>
		private bool GetParamFromSession()
		{
			//宿泊日＆人数をセッションカテゴリから取得し、保持
			if (Session[PARA_KEY_DATE] != null && Session[PARA_KEY_NUM] != null)
			{
				// DateTime.Parse throws if the stored value is not a date string.
				keyDate				= DateTime.Parse(Session[PARA_KEY_DATE].ToString());
				keyNum				= Session[PARA_KEY_NUM].ToString();
			}
			else
			{
				return false;
			}
			//プランタイプIDを編集済みのオプションセッションから取得
			if (Session[PARA_KEY_PLAN_TYPE_ID] != null && Session[PARA_KEY_PLAN_TYPE_NAME] != null)
			{
				optKeyPlanTypeId	  = Session[PARA_KEY_PLAN_TYPE_ID].ToString();
				optKeyPlanTypeName	  = Session[PARA_KEY_PLAN_TYPE_NAME].ToString();
			}
			else
			{
				// "-1" marks "no plan type". The type name is left empty, and GetSearchTitle skips
				// it for this value.
				optKeyPlanTypeId		= (-1).ToString();
			}

			//料金(From-To)を取得
			// 金額の更新処理
			if(Session[PARA_KEY_FROM_PRICE]!=null && !"".Equals(Session[PARA_KEY_FROM_PRICE].ToString()))
				optKeyFromPrice = Session[PARA_KEY_FROM_PRICE].ToString();				
			else
				optKeyFromPrice = (-1).ToString();
				
			// A missing or empty price bound becomes "-1", so a price string is never empty when
			// it reaches GetPlanListWithSort outside test mode.
			if(Session[PARA_KEY_TO_PRICE] !=null && !"".Equals(Session[PARA_KEY_TO_PRICE].ToString()))
				optKeyToPrice = Session[PARA_KEY_TO_PRICE].ToString();				
			else
				optKeyToPrice = (-1).ToString();
			return true;
		}
		/// <summary>
		/// 検索条件のタイトルを取得する。
		/// </summary>
		/// <returns></returns>
		private string GetSearchTitle()
		{
			// Builds "date/plan type/price range/guest text", leaving out any part whose value is
			// the "-1" marker.
			string returnStr = string.Empty;
			
			//日付
			returnStr += keyDate.ToString("D");
			//プラン
			if((-1).ToString().Equals(optKeyPlanTypeId)==false)
				returnStr += "/" + optKeyPlanTypeName;
			//料金
			if((-1).ToString().Equals(optKeyFromPrice)==false || 
				(-1).ToString().Equals(optKeyToPrice)==false  )
			{
				// Example: a from price of 8000 with the to price at "-1" appends "/8000円～". When
				// both bounds are "-1", the whole price part is left out.
				returnStr+="/";
				if((-1).ToString().Equals(optKeyFromPrice)==false)				
					returnStr += optKeyFromPrice + "円";
				returnStr +="～";
				if((-1).ToString().Equals(optKeyToPrice)==false)			
					returnStr += optKeyToPrice + "円";
			}
			//人数
			string strKind = Session["SSHEADKIND"].ToString();
			// The closing text differs only in the facility word for the three SSHEADKIND cases.
			switch (strKind)
			{
				case "H":
					returnStr += "/一室" + keyNum + "名利用で空きがあるホテル";
					break;
				case "O":
					returnStr += "/一室" + keyNum + "名利用で空きがある温泉";
					break;
				default:				
					returnStr += "/一室" + keyNum + "名利用で空きがあるリゾート";
					break;
			}
		
			return returnStr;
	
		}

		/// <summary>
		/// ソートキーに従ってプラン一覧を取得する
		/// </summary>
		/// <param name="sortKey">ソートキー</param>
		/// <returns></returns>
		private DataTable GetPlanListWithSort(SortKeyGetPlanListBySearch sortKey)
		{
			// The count and the list are fetched with the same conditions, so totalCount matches
			// the rows that the paging links step through.
			DataTable dt = null;

			if (FLAG_TEST == false)
			{
				// -1 is passed for a bound whose string is empty. Non-numeric price strings make
				// Convert.ToInt32 throw.
				int	 fromPrice = -1;
				int	 toPrice   = -1;
				
				if(!"".Equals(optKeyFromPrice))
					fromPrice = Convert.ToInt32(optKeyFromPrice);

				if(!"".Equals(optKeyToPrice))
					toPrice = Convert.ToInt32(optKeyToPrice);

				// 総件数を取得
				totalCount = search.GetPlanCountBySearch(
					Convert.ToInt32(categoryId),
					Convert.ToInt32(keyNum), 
					Convert.ToDateTime(keyDate), 
					Convert.ToInt32(optKeyPlanTypeId), 
					fromPrice,
					toPrice);
				
				// 検索結果件数チェック
				if (CheckResult() == false )
				{
					// 総件数が0件の場合、エラー終了
					this.errFlag = true;
					// The caller treats null as "nothing to show"; errFlag stays true for the rest
					// of the request.
					return null;
				}	
				// プランリストを取得
				dt = search.GetPlanListBySearch(
					Convert.ToInt32(categoryId),
					Convert.ToInt32(keyNum), 
					Convert.ToDateTime(keyDate), 
					Convert.ToInt32(optKeyPlanTypeId), 
					fromPrice, 
					toPrice, 
					sortKey, 
					curPageNum * CNT_INPAGE,
					CNT_INPAGE);


			}
			else
			{
				// 総件数を取得
				totalCount = GetPlanCountBySearch(
					categoryId:Convert.ToInt32(categoryId),
					  num:Convert.ToInt32(keyNum), 
					  date:Convert.ToDateTime(keyDate), 
					  planTypeId:Convert.ToInt32(optKeyPlanTypeId), 
					  fromPrice:Convert.ToInt32(optKeyFromPrice), 
					  toPrice:Convert.ToInt32(optKeyToPrice));
				
				// 検索結果件数チェック
				if (CheckResult() == false )
				{
					// 総件数が0件の場合、エラー終了
					this.errFlag = true;
					// Same zero-count handling as the branch above.
					return null;
				}	
				// プランリストを取得
				dt = GetPlanListBySearch(
					categoryId:Convert.ToInt32(categoryId),
					  num:Convert.ToInt32(keyNum), 
					  date:Convert.ToDateTime(keyDate), 
					  planTypeId:Convert.ToInt32(optKeyPlanTypeId), 
					  fromPrice:Convert.ToInt32(optKeyFromPrice), 
					  toPrice:Convert.ToInt32(optKeyToPrice), 
					  sortKey:sortKey, 
					  startIndex:curPageNum * CNT_INPAGE,
					  maxCount:CNT_INPAGE);
			}
			return dt;
		}


		/// <summary>
		/// 検索結果件数をチェックする
		/// </summary>
		/// <returns></returns>
		private bool CheckResult()
		{
			// Returns false only when totalCount is 0. In that case the text read from the message
			// file, section DailySrchRslt and key RESULT_NONE, is put into lblErrorMsg.
			bool ExistCategory = true;		// 指定された条件のプランが見つかったかどうかのフラグ
			CommApi maapi = new CommApi();
			maapi.psFile = Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"]+"Message/MsgCom.msg");
			maapi.psSec = "DailySrchRslt";

			// 総件数チェック
			if(totalCount == 0) // 0件の場合
			{
				ExistCategory = false;
				maapi.psKey = "RESULT_NONE";
				lblErrorMsg.Text = maapi.GetValFile();
			}
			return ExistCategory;
		}

		/// <summary>
		/// 前後ページ移動リンクを作る
		/// </summary>
		private void MakePage()
		{
			//前ページ作成
			if (curPageNum > 0) {
				// 前ページへジャンプするリンクを取得または設定するテキストを取得または設定する
				// 20件ずつ表示しているので確定できる
				LinkPrev.Visible = true;
				// The previous page always holds exactly CNT_INPAGE rows, because only the last
				// page can be short.
				LinkPrev.Text = "＜前の" + CNT_INPAGE + "件";
				if(-1 != sortType)
				{
					// The sort parameter is repeated only when the request carried one, so the
					// order is kept across pages.
					LinkPrev.NavigateUrl = "PlanSrchRslt.aspx?page=" + 
						Convert.ToString(curPageNum-1) + 
						"&sort=" + sortType;
				}
				else
				{
					LinkPrev.NavigateUrl = "PlanSrchRslt.aspx?page=" + 
						Convert.ToString(curPageNum-1);
				}
			} 
			else 
			{
				LinkPrev.Text = "＜前の" + CNT_INPAGE + "件";
				LinkPrev.Visible = false;
			}
			// Rows left after the current page. Example: 48 rows on page 1 gives 48 - 2 × 20 = 8,
			// so the link reads "次の8件＞". On page 0 it gives 28, which is more than 20, so the link
			// reads "次の20件＞".
			int remainder = totalCount - (curPageNum + 1) * CNT_INPAGE;
			//次ページ作成			
			if (remainder > 0) 
			{
				// The next-link text shows the size of the next page, which is capped at
				// CNT_INPAGE.
				LinkNext.Visible = true;
				if (remainder > CNT_INPAGE)
					LinkNext.Text = "次の" + CNT_INPAGE + "件＞";
				else
					LinkNext.Text = "次の" + remainder + "件＞";
			
				if(-1 != sortType)
				{
					LinkNext.NavigateUrl = "PlanSrchRslt.aspx?page=" + 
						Convert.ToString(curPageNum+1) +
						"&sort=" + sortType;
				}
				else
				{
					LinkNext.NavigateUrl = "PlanSrchRslt.aspx?page=" + 
						Convert.ToString(curPageNum+1);
				}

			} 
			else 
			{
				// There is no next link when the current page reaches or passes the last row.
				LinkNext.Visible = false;
			}
		}

		// 施設検索結果詳細がバインドされた時
		private void dlResultList_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			// アイテムがアイテムまたは、代替のアイテムだった場合
			if (e.Item.ItemType == ListItemType.Item || 
				e.Item.ItemType == ListItemType.AlternatingItem)
			{
				// The source is a DataTable, so each item's DataItem is a DataRowView of that row.
				DataRowView drvItem = (DataRowView)(e.Item.DataItem);
				// 施設ＩＤ
				string hotelID = drvItem["N_FACILITY_ID"].ToString();
				// 施設名
				string hotelName = drvItem["S_FACILITY_NAME"].ToString();
				// プランＩＤ
				string planID = drvItem["N_PLAN_ID"].ToString();
				// プラン名
				string planName = drvItem["S_PLAN_NAME"].ToString();
				// 地域名
				string areaName = drvItem["S_AREA_NAME"].ToString();
				// 基本料金
				string basePrice = drvItem["N_BASE_PRICE"].ToString();
				// 表示料金
				string dispPrice = drvItem["N_DISP_PRICE"].ToString();
				// プラン詳細
				string planDetail = drvItem["S_PLAN_DETAIL"].ToString();

				// 画像の取得
				Image imgArea = (Image)e.Item.FindControl("ImgArea");
				// サブタイトルリンク1
				HyperLink linkSubTitle1 = (HyperLink)e.Item.FindControl("linkSubTitle1");
				// サブタイトルリンク2
				HyperLink linkSubTitle2 = (HyperLink)e.Item.FindControl("linkSubTitle2");
				// イメージリンク
				HyperLink linkImage = (HyperLink)e.Item.FindControl("linkImage");
				// プランリンク
				HyperLink linkPlan = (HyperLink)e.Item.FindControl("linkPlan");
				// プラン詳細ラベル
				Label lblPlanDetail = (Label)e.Item.FindControl("lblPlanDetail");

				// Holds the leading zeros that pad the facility ID to four digits. Example: ID "7"
				// gets "000", which gives "0007". IDs of four or more digits get no padding.
				string strImagePath = "";

				// 施設IDを４桁にする
				for (int i = 0; i < 4 - hotelID.Length; i++)
					strImagePath  += "0";

				// 各コントロールに値をセットする
				imgArea.ImageUrl = imagePrefix + strImagePath + hotelID + "/images/search_area_" + strImagePath + hotelID + ".jpg";

				// Row heading in the form "[area] facility name".
				linkSubTitle1.Text = "[" + areaName + "] " + hotelName;

				linkSubTitle2.Text = planName + " " + basePrice + "円(税・サ込" + dispPrice + "円)";

				// PadLeft(4, '0') gives the same four-digit form as the loop above.
				linkSubTitle1.NavigateUrl = urlRoot + hotelID.PadLeft(4, '0') + "/index.aspx";
				
				// The plan ID, padded to five digits, becomes the anchor on the facility page.
				// Example: plan 12 gives "#00012".
				linkSubTitle2.NavigateUrl = urlRoot + hotelID.PadLeft(4, '0') + "/index.aspx#" + planID.PadLeft(5, '0');

				// The image and the plan link both open the same plan anchor as the second
				// subtitle.
				linkImage.NavigateUrl = linkSubTitle2.NavigateUrl;

				lblPlanDetail.Text = planDetail;

				linkPlan.NavigateUrl = linkSubTitle2.NavigateUrl;
			}
		}

		#region Web フォーム デザイナで生成されたコード 
		/// <summary>
		/// InitializeComponent runs before base.OnInit, so the Load and ItemDataBound handlers are
		/// attached before those events fire.
		/// </summary>
		override protected void OnInit(EventArgs e)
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
			this.dlResultList.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dlResultList_ItemDataBound);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		// 以下はテスト用の仮の処理
		private int GetPlanCountBySearch(int categoryId,int num,DateTime date,int planTypeId,int fromPrice,int toPrice)
		{
			// Used only when TestFlag is true. It returns 48 for any arguments.
			return 48;
		}
		


		/// <summary>
		/// Builds a table with the column names that dlResultList_ItemDataBound reads, plus
		/// N_AREA_ID. It is called only when TestFlag is true.
		/// </summary>
		private DataTable GetPlanListBySearch(
			int categoryId,int num,DateTime date,int planTypeId,int fromPrice,int toPrice,SortKeyGetPlanListBySearch sortKey,int startIndex,int maxCount)
		{
			DataTable dt = new DataTable();
			dt.Columns.Add(new DataColumn("N_PLAN_ID", typeof(Int32)));
			dt.Columns.Add(new DataColumn("S_PLAN_NAME", typeof(string)));
			dt.Columns.Add(new DataColumn("N_AREA_ID", typeof(Int32)));
			dt.Columns.Add(new DataColumn("S_AREA_NAME", typeof(string)));
			dt.Columns.Add(new DataColumn("N_FACILITY_ID", typeof(Int32)));
			dt.Columns.Add(new DataColumn("S_FACILITY_NAME", typeof(string)));
			dt.Columns.Add(new DataColumn("N_BASE_PRICE" , typeof(Int32)));
			dt.Columns.Add(new DataColumn("N_DISP_PRICE" , typeof(Int32)));
			dt.Columns.Add(new DataColumn("S_PLAN_DETAIL" , typeof(string)));

			// Makes up to maxCount rows from startIndex and stops at row 48, which matches the
			// count of 48. Example: startIndex 40 with maxCount 20 gives rows 40 to 47, which is 8
			// rows.
			for(int i=startIndex;i<startIndex+maxCount;i++)
			{
				if (i >= 48)
				{
					break;
				}
				DataRow dr = dt.NewRow();
				dr["N_PLAN_ID"] = i;
				// The plan name carries the sort key, so the chosen key can be seen in the list.
				dr["S_PLAN_NAME"] = "Plan " + sortKey;
				dr["N_AREA_ID"] = 123+i;
				dr["S_AREA_NAME"] = "新宿" + i;
				dr["N_FACILITY_ID"] = i;
				dr["S_FACILITY_NAME"] = "センチュリーハイアット東京" + i;
				dr["N_BASE_PRICE"] = 8000 + i;
				dr["N_DISP_PRICE"] = 10000 + i * 10;
				dr["S_PLAN_DETAIL"] = "東京都庁の北隣に位置する、くつろぎ感あふれるシティホテル。部屋からはきらめくイルミネーションや新宿中央公園の緑豊かな眺めを独占！ " + i;
				dt.Rows.Add(dr);
			}
			return dt;
		}

	}
}
