/*
 * Pages through hotels for a plan category, limited to a prefecture or an area, and writes out the
 * facility list, the page-number links and the page header text. Page_Load calls
 * GetSearchResultList first, because it sets the current page, the total count, PrefectureId,
 * AreaId and lblAreaName. CreateDataSource, SetEnable, GetConditionQuery and HeadInfSet all read
 * those values afterwards. The chosen area IDs and names are stored in session for later pages,
 * and the reserve button passes the facility and category on to the reservation list through
 * session.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Common;
using Starts.Mitetor.Log;

namespace Starts.Mitetor.User.Common.Search
{
	/// <summary>
	///		EachPlanAreaSrchRslt の概要の説明です。
	/// </summary>
	public class EachPlanAreaSrchRslt : System.Web.UI.Page
	{
		#region 定数定義
		//１ページ内の表示件数の定数
		private const int CNT_INPAGE = 30;
		//ページング欄に表示するページ数
		private const int CNT_MAXPAGE = 10;
		//説明欄に表示する文字数
		private const int CNT_SUB_LENGTH = 150;
		#endregion

		#region フィールド

		//現在のページ番号
		private int m_iCurPageNum = 1;
		//検索結果の取得レコード数
		private int m_iTotalCount = 0;
		//設備表示用クラスのオブジェクト
		private Starts.Mitetor.TravelBusiness.Search search = new Starts.Mitetor.TravelBusiness.Search();
		//システム設定情報取得用クラス
		private Starts.Mitetor.TravelBusiness.SystemSetup sysOZDate = new Starts.Mitetor.TravelBusiness.SystemSetup();

		//ヘッダ情報
		public string Title = "";
		/// <summary>
		/// KeyWord and Description both receive the area label with its brackets removed in
		/// HeadInfSet.
		/// </summary>
		public string KeyWord = "";
		public string Description = "";
		//-1:指定なし
		string PrefectureId = "-1";
		/// <summary>
		/// "-1" means no area was given, and "-1" for PrefectureId means no prefecture; the
		/// branches in GetSearchResultList test these values.
		/// </summary>
		string AreaId = "-1";
		/// <summary>
		/// This is filled from paraC on every request, postbacks included, so Reserve_Click sees
		/// the same category that the first load used.
		/// </summary>
		public string	m_Plan_Category="-1";

		/// <summary>
		/// Both base URLs come from appSettings. root_url prefixes page links, and htl_url prefixes
		/// facility pages and images.
		/// </summary>
		string root_url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"];
		string htl_url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"];
		#endregion

		#region コントロール宣言
		protected System.Web.UI.WebControls.Label lblAreaName;
		protected System.Web.UI.WebControls.Label lblCount;
		protected System.Web.UI.WebControls.Label lblNumber;
		protected System.Web.UI.WebControls.HyperLink LinkPrevU;
		protected System.Web.UI.WebControls.HyperLink LinkNextU;
		protected System.Web.UI.WebControls.Label lblErrorMsg;
		protected System.Web.UI.WebControls.DataList dlFacility;
		protected System.Web.UI.WebControls.HyperLink LinkPrevD;
		protected System.Web.UI.WebControls.DataList dlPageNum;
		protected System.Web.UI.WebControls.HyperLink LinkNextD;
		protected System.Web.UI.HtmlControls.HtmlTable tblSearch;
		protected Starts.Mitetor.User.Common.include.IncHeaderInfo ucHeadInf;
		#endregion

		#region 画面ロード
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Seeds the header kind only once for each session, so a value that is already set is
			// kept.
			if( Session["SSHEADKIND"] ==null )Session.Add("SSHEADKIND","H");
			// Any exception, including a missing paraC that makes ToString throw, is turned by the
			// catch into a redirect to the error page.
			try
			{
				//カテゴリー
				m_Plan_Category=Request["paraC"].ToString();
	
				if( !IsPostBack )
				{
					// This must run before CreateDataSource and HeadInfSet, because it sets
					// m_iTotalCount, m_iCurPageNum and lblAreaName.
					DataTable DT = GetSearchResultList();

					//データバインド
					dlFacility.DataSource = DT;
					dlFacility.DataBind();

					// With no rows, the search table is hidden and a "no result" message is read
					// from the message file instead.
					if ( DT.Rows.Count <= 0 )
					{
						Starts.Mitetor.Common.CommApi objCommon	= new Starts.Mitetor.Common.CommApi();
						objCommon.psFile = Server.MapPath(root_url   + "Message/MsgCom.msg");
						objCommon.psSec  = "HotelSearch" ;
						objCommon.psKey  = "RESULT_NONE" ;
						lblErrorMsg.Text = objCommon.GetValFile();
						tblSearch.Visible = false ;
					}

					// The pager is still bound when there are no results, and it then yields no
					// page numbers because the page count is 0.
					dlPageNum.DataSource = CreateDataSource();
					dlPageNum.DataBind();
					HeadInfSet();
					ucHeadInf.DataBind();
				}
			}
			catch
			{
				Response.Redirect( System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr3002=" ) ;
			}			
		}
		#endregion

		#region 検索結果の取得
		private DataTable GetSearchResultList()
		{
			// The page number defaults to 1 when PAGENUM is absent, and a non-numeric value throws
			// into Page_Load's catch.
			if( Request["PAGENUM"]!=null)m_iCurPageNum = Convert.ToInt32( Request["PAGENUM"].ToString());

			//会員区分。常に1です。
			int categoryId = 1;

			lblAreaName.Text="【指定なし】";

			// An empty AREAID is treated the same as an absent one, so AreaId stays "-1".
			if(Request["AREAID"] !=null)
				if(Request["AREAID"].ToString()!="")
				{
					AreaId = Request["AREAID"].ToString();
					//エリアが指定されているとき、あとのページに名を渡すためにセッションに格納
					Session.Add("SS_AREA_ID",Request["AREAID"]);
				}

			if(Request["PREFECTUREID"] !=null)
				if(Request["PREFECTUREID"].ToString()!="")
					PrefectureId = Request["PREFECTUREID"].ToString();

			// When only a prefecture is given, every area in it is listed. For example, rows A1
			// and A2 give "A1,A2" in session, and their names are joined with "、".
			if(PrefectureId!="-1" && AreaId=="-1")
			{
				lblAreaName.Text= "【" + search.GetPrefectureName(PrefectureId) + "】エリアのホテル";
				//道府県が指定され、エリア指定がないとき
				DataTable AreaIdList = search.GetAreaIdList(PrefectureId,AreaId);
				string areaIdStr="";
				string areaNameStr="";
				string areaIdDelim="";
				string areaNameDelim="";
				foreach(DataRow dr in AreaIdList.Rows)
				{
					areaIdStr = areaIdStr + areaIdDelim + dr["AREA_ID"].ToString();
					areaNameStr = areaNameStr + areaNameDelim + dr["AREA_NAME_ONLY"].ToString();
					areaIdDelim = ",";
					areaNameDelim = "、";
				}

				//エリア指定がなかったとき、やりようがないので全国をリストアップさせる。
				if(areaIdStr=="") areaIdStr="-1";

				//エリアが指定されているとき、あとのページに名を渡すためにセッションに格納
				Session.Add("SS_AREA_ID",areaIdStr);
				Session.Add("SS_AREA_NAME",areaNameStr);
			}
			else if(AreaId!="-1")
			{
				// When an area is given, it takes priority over any prefecture for the label.
				string areaName = search.GetAreaName(AreaId);
				lblAreaName.Text= "【" + areaName + "】エリアのホテル";
				//エリアが指定されているとき、あとのページに名を渡すためにセッションに格納
				Session.Add("SS_AREA_NAME",areaName);
			}

			// When no prefecture or area is given, the session values from earlier searches are
			// cleared so that later pages do not inherit them.
			if(PrefectureId=="-1" && AreaId=="-1")
			{
				//あとでホテル検索画面に飛んだとき、前のセッション情報が引きずられないよう、
				//セッションを解除
				Session.Remove("SS_AREA_ID");
				Session.Remove("SS_AREA_NAME");

			}

			//エリアIDからエリアの情報を取得
			DataTable DT = search.GetEachPackageAreaSrchRslt(categoryId,PrefectureId,AreaId,m_Plan_Category);

			//ページングのためにこれからの表示に不必要な行のカットを行うメソッドを呼び出し
			DataTable SrchTable = ReSetHotelSerachList(DT);

			return SrchTable;
		}
		#endregion

		#region ページングのために取り出しデータセットから今回の表示に不必要な行のカットを行うメソッド
		///<summary>
		/// ページングのためにこれからの表示に不必要な行のカットを行うメソッド
		///</summary>
		private DataTable ReSetHotelSerachList(DataTable tb)
		{
			// The full result is counted before trimming. The count drives the labels, the pager
			// and SetEnable.
			m_iTotalCount = tb.Rows.Count;
			//PageNum
			int StrtSubscrpt = ((m_iCurPageNum - 1) * CNT_INPAGE) + 1;		//開始位置
			// Example: on page 2, the start is 31 and the end is 60 (1-based). The end is clamped
			// to the total on the last page.
			int EndSubscrpt = ((m_iCurPageNum ) * CNT_INPAGE);				//末尾位置

			//末尾位置の微調整
			if( EndSubscrpt >= m_iTotalCount )
			{
				EndSubscrpt = m_iTotalCount ;
			}

			lblCount.Text = m_iTotalCount.ToString();
			lblNumber.Text = StrtSubscrpt + "～" + EndSubscrpt + "件";
			if(m_iTotalCount <= 0) lblNumber.Text = "0件";

			// Example: with 75 rows on page 2, the first 30 iterations each remove row 0, leaving
			// 45 rows. Iterations 60 to 74 each remove row 30, so 30 rows remain. On page 3, 60
			// rows are removed from the front and 15 remain.
			for(int i=0; i<m_iTotalCount ; i++) 
			{
				//ここまでスキップするよという行番号を指して
				if(i<StrtSubscrpt-1) 
				{
					//削除対象となる行をカットして前へ詰める
					tb.Rows.RemoveAt(0) ;
				}
				else if(i>=EndSubscrpt)
				{
					//削除対象となる行をカットして前へ詰める
					tb.Rows.RemoveAt(CNT_INPAGE) ;
				}
			}
			return tb;
		}
		#endregion

		#region 前へ次へリンク作成用のデータソースを作成
		/// <summary>
		/// 前へ次へリンク作成用のデータソースを作成
		/// </summary>
		private DataView CreateDataSource()
		{
			// The page count is rounded up. For example, 75 rows give 75/30 = 2 with a remainder,
			// so there are 3 pages.
			int PageCount = m_iTotalCount / CNT_INPAGE;
			if(m_iTotalCount % CNT_INPAGE != 0)
				PageCount = PageCount + 1;

			SetEnable(PageCount);

			// The window starts 4 pages before the current page, clamped to 1, and holds at most
			// CNT_MAXPAGE numbers. For example, page 7 of 20 shows pages 3 to 12.
			int CurPage = m_iCurPageNum - 4;
			if(CurPage <= 0) CurPage = 1;

			DataTable DT = new DataTable();
			DT.Columns.Add(new DataColumn("PageNum",typeof(string)));

			DataRow NewRow;

			for(int i=CurPage; i<=PageCount; i++)
			{
				NewRow    = DT.NewRow();
				NewRow[0] = i.ToString(); 
				DT.Rows.Add(NewRow);

				if(i - CurPage +1 == CNT_MAXPAGE)
				{
					break;
				}
			}

			return new DataView(DT);

		}
		#endregion

		#region 前へ次へリンクの有効化
		/// <summary>
		/// 前へ次へリンクの有効化
		/// </summary>
		/// <param name="PageCount">総ページ数</param>
		private void SetEnable(int PageCount)
		{
			//前へ
			LinkPrevU.NavigateUrl=root_url+"Search/EachPlanAreaSrchRslt.aspx?PAGENUM="+Convert.ToString(m_iCurPageNum-1) + 
				GetConditionQuery();

			// Each link carries the search conditions, so moving to another page repeats the same
			// query.
			LinkPrevD.NavigateUrl=root_url+"Search/EachPlanAreaSrchRslt.aspx?PAGENUM="+Convert.ToString(m_iCurPageNum-1) + 
				GetConditionQuery();

			// On the first page, or with no results, the upper link loses its URL while the lower
			// link is hidden.
			if(m_iCurPageNum == 1 || m_iTotalCount == 0)
			{
				LinkPrevU.NavigateUrl ="";
				LinkPrevD.Visible=false;
			}
			else
				LinkPrevD.Visible=true;
			//次へ
			LinkNextU.NavigateUrl=root_url+"Search/EachPlanAreaSrchRslt.aspx?PAGENUM="+Convert.ToString(m_iCurPageNum+1)+
				GetConditionQuery();

			LinkNextD.NavigateUrl=root_url+"Search/EachPlanAreaSrchRslt.aspx?PAGENUM="+Convert.ToString(m_iCurPageNum+1)+
				GetConditionQuery();

			// On the last page, or with no results, the same thing happens to the "next" links.
			if(m_iCurPageNum == PageCount || m_iTotalCount == 0)
			{
				LinkNextU.NavigateUrl ="";
				LinkNextD.Visible=false;
			}
			else
				LinkNextD.Visible=true;
		}

		//ページリンク用の検索条件クエリ文字列を作成
		private string GetConditionQuery()
		{
			// The values are URL-encoded because AreaId and paraC come straight from the request.
			return "&PREFECTUREID="+HttpUtility.UrlEncode(PrefectureId)+"&AREAID="+HttpUtility.UrlEncode(AreaId)+
				"&paraC="+HttpUtility.UrlEncode(m_Plan_Category);
		}
		#endregion
		
		#region データバインドのイベントハンドラー
		/// <summary>
		/// データバインドのイベントハンドラー
		/// </summary>
		private void dlFacility_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			//施設IDを取得し、４桁になるよう０を補う
			System.Web.UI.WebControls.Label lblFaid = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblFacilityID");
			// Pads the ID to four digits, so "12" becomes "0012". This form is used in the
			// facility URL and the image path.
			string FaID = lblFaid.Text.PadLeft(4,'0');

			//施設名へのハイパーリンクを作成
			//施設ごとのハイパーリンクの作成
			HyperLink hylFacilityLink = (HyperLink)e.Item.FindControl("hylAreaName");
			//URLにはイベントプランに対応したフォルダ名を追加する。
			if(this.m_Plan_Category=="0")hylFacilityLink.NavigateUrl = htl_url + FaID + "/8800.aspx";
			else hylFacilityLink.NavigateUrl = htl_url + FaID + "";

			//施設画像の取得
			System.Web.UI.WebControls.Image imghotel = (System.Web.UI.WebControls.Image)e.Item.FindControl("imghotel");
			//画像のURL文字列にある「ffff」を施設ＩＤに置換
			imghotel.ImageUrl = htl_url + imghotel.ImageUrl.Replace("ffff", FaID);

			//画像へのハイパーリンクの取得
			HyperLink hylHotel = (HyperLink)e.Item.FindControl("hylHotel");
			//施設名へのハイパーリンクと同一のURLになるようリンクを指定
			//施設ごとのハイパーリンクの作成
			hylHotel.NavigateUrl = hylFacilityLink.NavigateUrl;

			//予約ボタンの画像URLへパスを追加
			ImageButton imgReserve = (ImageButton)e.Item.FindControl("imgbtReserve");
			// The introduction is cut to 150 characters before newlines become <br>, so the tags
			// are added after the cut and are not counted.
			imgReserve.ImageUrl = htl_url + "images/reserve.gif";
			//説明文の取得
			System.Web.UI.WebControls.Label lblHotelIntroduction = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblHotelIntroduction");
			//説明文の文字数を取得
			int LenFaInfo = lblHotelIntroduction.Text.Length;
			//ある程度の文字数を超えていたら、指定した文字数以降を切り落とす
			if(LenFaInfo > CNT_SUB_LENGTH)
				lblHotelIntroduction.Text = lblHotelIntroduction.Text.Substring(0,CNT_SUB_LENGTH);

			//改行文字をBRタグに置き換えて改行を表現
			lblHotelIntroduction.Text = lblHotelIntroduction.Text.Replace("\n","<br>");
		}
		#endregion
		
		#region ページングのデータバインドのイベントハンドラー
		/// <summary>
		/// ページングのデータバインドのイベントハンドラー
		/// </summary>
		private void dlPageNum_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			//ページ番号の取得
			HyperLink PageLink = (HyperLink)e.Item.FindControl("LinkPageNum");

			//リンクにURLをセット
			PageLink.NavigateUrl = root_url+"Search/EachPlanAreaSrchRslt.aspx?PAGENUM="+HttpUtility.UrlEncode(PageLink.Text) +
				GetConditionQuery();
			// The page text is the PageNum value bound from CreateDataSource. The current page is
			// shown bold and is not linked.
			if(Convert.ToInt32(PageLink.Text) == m_iCurPageNum)
			{
				//ページ番号が、現在表示されているデータのページ番号と同じならば、
				//リンクは外し、太文字表示に
				PageLink.Font.Bold = true;
				PageLink.NavigateUrl = "";
			}
		}
		#endregion

		//Htmlヘッダ情報供給
		private void HeadInfSet()
		{
			// The keywords come from the area label set in GetSearchResultList, with the 【 and 】
			// brackets removed.
			Title =  "【OZmallの憧れホテルステイ予約】";
			string strkeyWord=lblAreaName.Text ;
			strkeyWord = strkeyWord.Replace("【","");
			strkeyWord = strkeyWord.Replace("】","");
			KeyWord = strkeyWord;
			Description = strkeyWord;

		}

		//正式なエリア名を取得する。
		private string GetAreaNameOnly(string name)
		{
			// Cuts at the first "(" only when it is not the first character. For example,
			// "Name(Sub)" becomes "Name", while "(Sub)" is returned unchanged.
			int m_delm = name.IndexOf("(");
			if(m_delm > 0)name = name.Substring(0, m_delm);
			return name;
		}


		/// <summary>
		/// 予約ボタンイベントハンドラー
		/// 【概要】予約ボタンを押されたら予約一覧画面に移動します。
		/// 【作成】14/01/21
		/// </summary>
		protected void Reserve_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{
			//押されたボタンがいるDataListItemを取得する
			DataListItem Data_item = (DataListItem)((ImageButton)sender).NamingContainer;

			//取得したアイテムから施設IDを取得
			string facilityid = ((Label)Data_item.FindControl("lblFacilityID")).Text;

			//予約一覧に施設ID渡す用セッション
			Session.Add("SS_RSV_FACILITY_ID",facilityid);

			//予約一覧にプランカテゴリー渡す用セッション
			Session.Add("SS_RSV_PLAN_CATEGORY",m_Plan_Category);
			// Removes any plan chosen earlier, so the reservation list starts with no plan
			// selected.
			Session.Remove("SS_RSV_PLAN_ID");
			//予約一覧にカレンダー初日渡す用セッション
			Session.Add("SS_RSV_CAL_FIRST_DATE",System.DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));

			//予約一覧画面へ移動
			Server.Transfer(root_url+"Calendar/Rsvlist.aspx");
		}

		#region Web フォーム デザイナで生成されたコード
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN : この呼び出しは ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			// InitializeComponent runs before base.OnInit, so the Load and ItemDataBound handlers
			// are attached before those events fire.
			base.OnInit(e);
		}
		
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{    
			this.dlFacility.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dlFacility_ItemDataBound);
			this.dlPageNum.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dlPageNum_ItemDataBound);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
