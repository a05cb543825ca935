/*
 * Renders a paged list of accommodation facilities for the search conditions carried in the query
 * string and session, with links that change one condition at a time. On a first request,
 * Page_Load moves query values into session keys with GetReSerachConditions and reads them back
 * into the m_ fields. It then binds the condition lists, fetches the full result table and cuts it
 * to the current page with ReSetHotelSerachList. Last, it builds the page-number strip, whose
 * count depends on m_iTotalCount set during that cut. Item-bound handlers build each facility's
 * image, intro and top five plans, and the reserve button hands the chosen plan to the calendar
 * page through SS_RSV_ session keys.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.Common;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.User.Common.include;

namespace Starts.Mitetor.User.Common.Search
{
	/// <summary>
	/// Search_Purple の概要の説明です。
	/// </summary>
	public class Search_Purple : System.Web.UI.Page
	{
		private int m_iCurPageNum = 1;		//表示されるページ番号
		private int m_iTotalCount = 0;		//表示データの総件数
		private const int CNT_INPAGE = 15;	//1ページ表示施設数
		private const int CNT_MAXPAGE = 10;	//表示するページ最大数
		private const int CNT_SUB_LENGTH = 150;	//施設紹介文抜粋文字数
   
		/// <summary>
		/// A value of -1 here, and DateTime.MinValue for the check-in day, means no condition was
		/// given; these values are passed to the search and plan queries as they are.
		/// </summary>
		private string m_area_ID = "-1";			//エリア情報
		private DateTime m_check_In_Day = DateTime.MinValue;	//宿泊日指定
		private int m_stay_Day = -1;                   //宿泊数
		private int m_lodgNum = -1;					//利用人数
		private int m_minPrice = -1;					//最低価格
		private int m_maxPrice = -1;					//最高価格
		private string m_roomClassID = "-1";		//条件：部屋クラス
		private string m_planTypeID = "-1";		//条件：プランタイプ
		private string m_roomTypeID = "-1";		//条件：部屋タイプ
		
		protected System.Web.UI.WebControls.Label lblPurpleDate;
		protected System.Web.UI.WebControls.Label lblAreaName;
		protected System.Web.UI.WebControls.Label lblLodg_Num;
		protected System.Web.UI.WebControls.Label lblFromToPrice;
		protected System.Web.UI.WebControls.Label lblRoomClass;
		protected System.Web.UI.WebControls.Label lblPlanType;
		protected System.Web.UI.WebControls.Label lblRoomType;
		protected System.Web.UI.WebControls.Label lblErrorMsg;			//エラーメッセージ
		protected System.Web.UI.WebControls.DataList dtlLodgNumList;	//人数一覧
		protected System.Web.UI.WebControls.DataList dtlRoomClassList;	//部屋クラス一覧
		protected System.Web.UI.WebControls.DataList dtlPlanTypeList;	//プランタイプ一覧
		protected System.Web.UI.WebControls.DataList dtlRoomTypeList;	//部屋タイプ一覧
		protected System.Web.UI.WebControls.DataList dtlStayingPlanList;	//施設一覧
		protected System.Web.UI.WebControls.Label lblCount;			//表示総数
		protected System.Web.UI.WebControls.Label lblNumber;		//現在表示件数
		protected System.Web.UI.WebControls.HyperLink LinkPrevU;	//前へ(上)
		protected System.Web.UI.WebControls.HyperLink LinkNextU;	//次へ(上)
		protected System.Web.UI.WebControls.HyperLink LinkPrevD;	//前へ(下)
		protected System.Web.UI.WebControls.HyperLink LinkNextD;	//次へ(下)
		protected System.Web.UI.WebControls.HyperLink hylLodgNum0;	//条件クリア用
		protected System.Web.UI.WebControls.HyperLink hylRooClass0;	//条件クリア用
		protected System.Web.UI.WebControls.HyperLink hylPlanType0;	//条件クリア用
		protected System.Web.UI.WebControls.HyperLink hylRoomType0;	//条件クリア用
		protected System.Web.UI.WebControls.DataList dlPageNum;		//ページ番号表示
		protected System.Web.UI.HtmlControls.HtmlTable tblSearch;

		public string Title = "";		// <Title>
		public string KeyWord = "";		// <KeyWord>
		public string Description = "";	// <description>
   
		protected Starts.Mitetor.User.Common.include.IncHeaderInfo ucHeadInf;
		/// <summary>
		/// Shared by Page_Load, GetReSerachConditions and ShowStayingPlanListConditions for the
		/// result list, area lookups and the condition lists.
		/// </summary>
		private Starts.Mitetor.TravelBusiness.Search search = new Starts.Mitetor.TravelBusiness.Search();			//検索ロジック
		private Plan plan = new Plan();					//プラン部ロジック
		private SystemSetup sysOZDate = new SystemSetup();		//システムマスタロジック
		/// <summary>
		/// root_url prefixes the message file, error page, plan detail and calendar paths; htl_url
		/// prefixes facility page links and all images built in the item handlers.
		/// </summary>
		private string root_url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"];      //ルートURLの取得
		private string htl_url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"];	//ルートURLの取得
   
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Runs only on the first request; a postback, such as the reserve button, skips the
			// whole search and relies on the controls' preserved state.
			if (!IsPostBack)
			{
				if (Session["SSHEADKIND"] == null)
				    Session.Add("SSHEADKIND", "H");	
				// PAGENUM defaults to 1 through the field initializer and is parsed before the try
				// block.
				if (Request["PAGENUM"] != null)
					m_iCurPageNum = Convert.ToInt32(Request["PAGENUM"].ToString());
				try
				{
					// Must run first: HeadInfSet, the condition links and both queries all read
					// the labels and m_ fields it fills.
					GetReSerachConditions();
					HeadInfSet();

					ucHeadInf.DataBind();

					ShowStayingPlanListConditions();	//検索条件の表示

					// The query is asked for page 1 and returns every matching row; the page that
					// is shown is cut out locally by ReSetHotelSerachList using m_iCurPageNum.
					int iCurPage = 1; //初期表示

					DataTable tb = search.GetSearchPurpleFacilityList(iCurPage,
						m_area_ID,
						m_check_In_Day,
						m_stay_Day,
						m_lodgNum,
						m_minPrice,
						m_maxPrice,
						m_roomClassID,
						m_planTypeID,
						m_roomTypeID);

					// Also sets m_iTotalCount and the count labels, which CreateDataSource reads
					// below.
					DataTable dtbHotelSerachList = ReSetHotelSerachList(tb); 
					dtlStayingPlanList.DataSource = dtbHotelSerachList;
					dtlStayingPlanList.DataBind();

					// With no rows the table is hidden and the "no result" message is read from
					// section HotelSearch, key RESULT_NONE, of the common message file.
					if (tb.Rows.Count <= 0)
					{
						CommApi Api = new CommApi();
						Api.psFile = Server.MapPath(root_url + "Message/MsgCom.msg");
						Api.psSec  ="HotelSearch";
						Api.psKey  ="RESULT_NONE"; //NoData
						lblErrorMsg.Text = Api.GetValFile();
						tblSearch.Visible = false;
					}


					// Must follow ReSetHotelSerachList, since the page count comes from
					// m_iTotalCount.
					dlPageNum.DataSource = CreateDataSource(); 
					dlPageNum.DataBind();

					NoCache();
				}
				catch
				{
					// Any exception inside the try block sends the user to the common error page
					// instead of showing a partial list.
					Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr3002=");
				}
			}
		}

		/// <summary>
		/// 検索条件をセットする
		/// </summary>
		private void GetReSerachConditions()
		{
			// paraD starts a new search with a given date: all conditions are cleared (area too,
			// unless AREAID=YES) before the date is stored.
			if (Request["paraD"] != null)
			{
				// ClearSession does not remove SS_CHECK_IN_DAY, so the value added next replaces
				// the old one.
				ClearSession();
				Session.Add("SS_CHECK_IN_DAY", Request["paraD"]);
			}
			else if (Request["ACT"] != null)
				if(Request["ACT"].ToString()=="NODATE" || Request["ACT"].ToString()=="TODAY")
				ClearSession();	
			

			/*---- 各検索条件値あり ----*/
			if (Request["ACT"] != null)
			{
				/* 日程情報をセッション変数に取得 */
				//宿泊日-指定なし
				if (Request["ACT"].ToString() == "NODATE") 
					Session.Add("SS_CHECK_IN_DAY", DateTime.MinValue);
				else if (Request["ACT"].ToString() == "TODAY")
					Session.Add("SS_CHECK_IN_DAY", System.DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));

				//宿泊日
				if (Request["STAYDAY"] != null)
					Session.Add("SS_STAY_DAY", Request["STAYDAY"]);

				/* 地域情報をセッション変数に取得 */
				string strAreaList = "";
				// With ACT present, only parameters found in the query overwrite session values;
				// conditions not in the link keep their earlier session values.
				string strAreaName = "";
				//都道府県検索
				if (Request["PREFECTUREID"] != null)
				{
					// A prefecture search without a specific area expands to all of its area IDs,
					// for example area rows 10, 11 and 12 give "10,11,12".
					if (Request["AREAID"] == null || Request["AREAID"].ToString() == "YES")
					{
						string strPrefectureID = Request["PREFECTUREID"].ToString();
						DataTable dtbAreaIDList = search.GetAreaIdList(strPrefectureID,"-1");
						//カンマ区切りのエリアIDを作り直す
						string strKanma = "";
						// strKanma is empty before the first ID and "," after it, so the list has
						// no leading or trailing comma.
						foreach(DataRow drAreaIDList in dtbAreaIDList.Rows)
						{
							strAreaList =  strAreaList + strKanma + drAreaIDList["AREA_ID"].ToString();
							strKanma = ",";
						}
						Session.Add("SS_AREA_ID", strAreaList);

						strAreaName = search.GetAreaName(strAreaList);
						Session.Add("SS_AREA_NAME", strAreaName);
					}
				}
				
				//エリア検索
				if (Request["AREAID"] != null && Request["AREAID"].ToString() != "" && Request["AREAID"].ToString() != "-1" && Request["AREAID"].ToString() != "YES")
				{
					// An explicit area ID overrides any list built from a prefecture in the same
					// request; "", "-1" and "YES" are not treated as area IDs.
					strAreaList = Request["AREAID"].ToString();
					Session.Add("SS_AREA_ID", Request["AREAID"]);

					strAreaName = search.GetAreaName(strAreaList);
					Session.Add("SS_AREA_NAME", strAreaName);
				}

				/* 条件情報をセッション変数に取得 */
				//利用人数
				if (Request["LODGNUM"] != null)
					Session.Add("SS_LODGING_NUM", Request["LODGNUM"]);

				//部屋クラス
				if (Request["ROOMCLASSID"] != null)
				{
					// The name is stored beside the ID so the label can show it without a lookup;
					// it comes straight from the query string.
					Session.Add("SS_ROOMCLASS_ID", Request["ROOMCLASSID"]);
					Session.Add("SS_ROOMCLASS_NAME", Request["ROOMCLASSNAME"]);
				}

				//プランタイプ
				if (Request["PLANTYPEID"] != null)
				{
					Session.Add("SS_PLANTYPE_ID", Request["PLANTYPEID"]);
					Session.Add("SS_PLANTYPE_NAME", Request["PLANTYPENAME"]);
				}

				//部屋タイプ
				if (Request["ROOMTYPEID"] != null)
				{
					Session.Add("SS_ROOMTYPE_ID", Request["ROOMTYPEID"]);
					Session.Add("SS_ROOMTYPE_NAME", Request["ROOMTYPENAME"]);
				}

				//最低価格
				if (Request["MINPRICE"] != null)
					Session.Add("SS_MIN_PRICE", Request["MINPRICE"]);

				//最高価格
				if (Request["MAXPRICE"] != null)
					Session.Add("SS_MAX_PRICE", Request["MAXPRICE"]);
			}

			/* 各検索条件を取得 */
			//エリア
			if (Session["SS_AREA_ID"] != null)
			{
				//地域IDリストは一箇所でしかとらない
				m_area_ID = Session["SS_AREA_ID"].ToString();
			}
			//利用人数
			if (Session["SS_LODGING_NUM"] != null)
				m_lodgNum = int.Parse(Session["SS_LODGING_NUM"].ToString());

			//最低価格
			if (Session["SS_MIN_PRICE"] != null)
				m_minPrice = int.Parse(Session["SS_MIN_PRICE"].ToString());
			//最高価格
			if (Session["SS_MAX_PRICE"] != null)
				m_maxPrice = int.Parse(Session["SS_MAX_PRICE"].ToString());

			//部屋クラス
			if (Session["SS_ROOMCLASS_ID"] != null)
				m_roomClassID = Session["SS_ROOMCLASS_ID"].ToString();
			//プランタイプ
			if (Session["SS_PLANTYPE_ID"] != null)
				m_planTypeID = Session["SS_PLANTYPE_ID"].ToString();
			//部屋タイプ
			if (Session["SS_ROOMTYPE_ID"] != null)
				m_roomTypeID = Session["SS_ROOMTYPE_ID"].ToString();

			/* 検索条件をTextに反映 */
			//エリア
			if (Session["SS_AREA_NAME"] != null && Session["SS_AREA_NAME"].ToString() != "")
				lblAreaName.Text = Server.HtmlEncode(Session["SS_AREA_NAME"].ToString());
			//宿泊日
			if (Session["SS_CHECK_IN_DAY"] != null)
			{
				// NODATE stores DateTime.MinValue, so after a round trip through ToString and
				// Parse the field stays at the no-date value and the date label is left unchanged.
				m_check_In_Day = DateTime.Parse(Session["SS_CHECK_IN_DAY"].ToString());
			}
			//宿泊数
			if (Session["SS_STAY_DAY"] != null)
				m_stay_Day = int.Parse(Session["SS_STAY_DAY"].ToString());
			// Labels keep their markup defaults when a condition is unset.
			if(m_check_In_Day != DateTime.MinValue)
				lblPurpleDate.Text = m_check_In_Day.ToString("yyyy年M月d日");

			//利用人数
			if (m_lodgNum != -1)
				lblLodg_Num.Text = m_lodgNum.ToString() + "人";
			//価格
			if (m_maxPrice != -1) //上限あり
				lblFromToPrice.Text = Server.HtmlEncode(Session["SS_MIN_PRICE"].ToString()) + "&nbsp;円～" + Server.HtmlEncode(Session["SS_MAX_PRICE"].ToString()) + "&nbsp;円";
			else if (m_minPrice != 0 && m_minPrice != -1 && m_maxPrice == -1)
				lblFromToPrice.Text = Server.HtmlEncode(Session["SS_MIN_PRICE"].ToString()) + "&nbsp;円～上限なし";
			//部屋クラス
			if (Session["SS_ROOMCLASS_NAME"] != null && Session["SS_ROOMCLASS_NAME"].ToString() != "")
				lblRoomClass.Text = Server.HtmlEncode(Session["SS_ROOMCLASS_NAME"].ToString());
			//プランタイプ
			if (Session["SS_PLANTYPE_NAME"] != null && Session["SS_PLANTYPE_NAME"].ToString() != "")
				lblPlanType.Text = Server.HtmlEncode(Session["SS_PLANTYPE_NAME"].ToString());
			//部屋タイプ
			if (Session["SS_ROOMTYPE_NAME"] != null && Session["SS_ROOMTYPE_NAME"].ToString() != "")
				lblRoomType.Text = Server.HtmlEncode(Session["SS_ROOMTYPE_NAME"].ToString());
		}

		/// <summary>
		/// ページ表示用にデータを整理し、直してもらう関数
		/// </summary>
		/// <param name="tb">生の検索結果</param>
		/// <returns></returns>
		private DataTable ReSetHotelSerachList(DataTable tb)
		{
			// Worked example with 40 rows on page 2: iFrom = 16 and iTo = 30; a page past the end
			// gives iFrom above iTo and every row is removed.
			m_iTotalCount = tb.Rows.Count;
			int iFrom = ((m_iCurPageNum-1) * CNT_INPAGE) + 1;
			int iTo = m_iCurPageNum * CNT_INPAGE;

			// Clamps the last page, for example page 3 of 40 rows gives iTo = 40 instead of 45.
			if (iTo >= m_iTotalCount)
				iTo = m_iTotalCount;

			lblCount.Text = m_iTotalCount.ToString() + "件";
			lblNumber.Text = iFrom + "～" + iTo + "件";

			if (m_iTotalCount <= 0)
				lblNumber.Text = "0件";

			// Each pass before iFrom removes the current first row, so the wanted rows shift to
			// the top; each pass from iTo on removes index 15, just after the kept page. With 40
			// rows on page 2, 15 rows go from the front and 10 from the end, leaving 15.
			for (int iCnt = 0; iCnt < m_iTotalCount; iCnt++)
			{
				if (iCnt < iFrom - 1)
					tb.Rows.RemoveAt(0);
				else if (iCnt >= iTo)
					tb.Rows.RemoveAt(CNT_INPAGE);
			}

			// The same table instance is cut in place and returned.
			return tb;
		}
		
		/// <summary>
		/// 人数・部屋クラス・プランタイプ・部屋タイプリストを表示する
		/// </summary>
		private void ShowStayingPlanListConditions()
		{
			//利用者数リストの表示
			dtlLodgNumList.DataSource = CreatLodgNumList();
			// Fixed list of one to four persons, built locally rather than read from the search
			// logic.
			dtlLodgNumList.DataBind();

			//部屋クラスリストの表示
			DataTable dtbUseList = search.GetRoomClassList();
			dtlRoomClassList.DataSource = dtbUseList;
			dtlRoomClassList.DataBind();

			//プランタイプリストの表示
			dtbUseList = search.GetPlanTypeList();
			dtlPlanTypeList.DataSource = dtbUseList;
			dtlPlanTypeList.DataBind();

			//部屋タイプリストの表示
			string strUseTypeID = "1"; //宿泊施設リストより取得
			// Room types are requested for use-type "1".
			dtbUseList = search.GetRoomTypeList(strUseTypeID);
			dtlRoomTypeList.DataSource = dtbUseList;
			dtlRoomTypeList.DataBind();

			//「指定なし」リンクURL定義
			hylLodgNum0.NavigateUrl = "Search_Purple.aspx?ACT=ACT&LODGNUM=-1" +
				"&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text +
				"&ROOMTYPEID=" + m_roomTypeID +
				"&ROOMTYPENAME=" + lblRoomType.Text;
			// Each "指定なし" (no preference) link resets one condition to -1 and carries the others,
			// IDs from the fields and names from the labels, so only that condition changes.
			hylRooClass0.NavigateUrl = "Search_Purple.aspx?ACT=ACT&ROOMCLASSID=-1" +
				"&LODGNUM=" + m_lodgNum +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text +
				"&ROOMTYPEID=" + m_roomTypeID +
				"&ROOMTYPENAME=" + lblRoomType.Text;
			hylPlanType0.NavigateUrl = "Search_Purple.aspx?ACT=ACT&PLANTYPEID=-1" +
				"&LODGNUM=" + m_lodgNum +
				"&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&ROOMTYPEID=" + m_roomTypeID +
				"&ROOMTYPENAME=" + lblRoomType.Text;
			hylRoomType0.NavigateUrl = "Search_Purple.aspx?ACT=ACT&ROOMTYPEID=-1" +
				"&LODGNUM=" + m_lodgNum +
				"&&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text;
		}
		
		/// <summary>
		/// ページ表示用にデータを整理し、直してもらう関数
		/// </summary>
		/// <param name="FacilityList">生の検索結果</param>
		/// <returns></returns>
		private DataTable ReSetRsltList(DataTable FacilityList)
		{
			// Same page cut as ReSetHotelSerachList, with the same counters and labels; see the
			// worked example there.
			m_iTotalCount = FacilityList.Rows.Count;
			int iFrom = ((m_iCurPageNum-1) * CNT_INPAGE) + 1;
			int iTo = m_iCurPageNum * CNT_INPAGE;

			if (iTo >= m_iTotalCount)
				iTo = m_iTotalCount;

			lblCount.Text = m_iTotalCount.ToString() + "件";
			lblNumber.Text = iFrom + "～" + iTo + "件";

			if (m_iTotalCount <= 0)
				lblNumber.Text = "0件";

			for (int iCnt = 0; iCnt < m_iTotalCount; iCnt++)
			{
				if (iCnt < iFrom - 1)
					FacilityList.Rows.RemoveAt(0);
				else if (iCnt >= iTo)
					FacilityList.Rows.RemoveAt(CNT_INPAGE);
			}

			return FacilityList;
		}

		/// <summary>
		/// ページ番号を作成する
		/// </summary>
  		private DataView CreateDataSource()
		{
			// Ceiling division: 40 rows give 40 / 15 = 2, and the remainder 10 raises it to 3
			// pages; 0 rows give 0 pages and an empty strip.
			int PageCount = m_iTotalCount / CNT_INPAGE;

			if (m_iTotalCount % CNT_INPAGE != 0) PageCount++;

			// Previous and next links are set here, so they see the same page count as the strip.
			SetEnable(PageCount);

			int iStart;

			// The strip starts four pages before the current one, never below page 1.
			iStart = m_iCurPageNum - 4;
            
			if(iStart <= 0) iStart = 1;

			DataTable tbl = new DataTable();

			tbl.Columns.Add(new DataColumn("PageNum", typeof(string)));

			DataRow row;

			for(int i = iStart;i <= PageCount;i++)
			{
				row = tbl.NewRow();

				row[0] = i.ToString();

				tbl.Rows.Add(row);
				// Stops after CNT_MAXPAGE entries: current page 7 of 20 shows pages 3 to 12, and
				// page 2 of 3 shows pages 1 to 3.
				if (i - iStart + 1 == CNT_MAXPAGE)
				{
					break;
				}

			}
			DataView dv = new DataView(tbl);

			return dv;
		}

		/// <summary>
		/// ページ装飾
		/// </summary>
		private void SetEnable(int PageCount)
		{
			// Paging links carry the condition IDs and names so the next request rebuilds the same
			// search from ACT=ACT.
			LinkPrevU.NavigateUrl			= "Search_Purple.aspx?ACT=ACT&PAGENUM=" + Convert.ToString(m_iCurPageNum - 1) +
				"&LODGNUM=" + m_lodgNum +
				"&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text +
				"&ROOMTYPEID=" + m_roomTypeID +
				"&ROOMTYPENAME=" + lblRoomType.Text;
			LinkPrevD.NavigateUrl			= "Search_Purple.aspx?ACT=ACT&PAGENUM=" + Convert.ToString(m_iCurPageNum - 1) +
				"&LODGNUM=" + m_lodgNum +
				"&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text +
				"&ROOMTYPEID=" + m_roomTypeID +
				"&ROOMTYPENAME=" + lblRoomType.Text;
			// On the first page, or with no results, the upper link keeps its control but loses
			// its URL while the lower link is hidden.
			if (m_iCurPageNum == 1 || m_iTotalCount == 0)
			{
				LinkPrevU.NavigateUrl = "";
				LinkPrevD.Visible = false;
			}
			else
				LinkPrevD.Visible = true;

			LinkNextU.NavigateUrl		= "Search_Purple.aspx?ACT=ACT&PAGENUM=" + Convert.ToString(m_iCurPageNum + 1) +
				"&LODGNUM=" + m_lodgNum +
				"&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text +
				"&ROOMTYPEID=" + m_roomTypeID +
				"&ROOMTYPENAME=" + lblRoomType.Text;
			LinkNextD.NavigateUrl		= "Search_Purple.aspx?ACT=ACT&PAGENUM=" + Convert.ToString(m_iCurPageNum + 1) +
				"&LODGNUM=" + m_lodgNum +
				"&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text +
				"&ROOMTYPEID=" + m_roomTypeID +
				"&ROOMTYPENAME=" + lblRoomType.Text;
			// The last page is detected by equality with PageCount, so a PAGENUM above the page
			// count still shows a next link.
			if (m_iCurPageNum == PageCount || m_iTotalCount == 0)
			{
				LinkNextU.NavigateUrl = "";
				LinkNextD.Visible = false;
			}
			else
				LinkNextD.Visible = true;
		}

		/// <summary>
		/// ページ番号イベントハンドラ
		/// </summary>
		private void dlPageNum_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{			
			// The link text holds the page number bound from the PageNum column of
			// CreateDataSource.
			HyperLink hlkPageNum = (HyperLink)e.Item.FindControl("LinkPageNum");

			hlkPageNum.NavigateUrl = "Search_Purple.aspx?ACT=ACT&PAGENUM=" + hlkPageNum.Text +
				"&LODGNUM=" + m_lodgNum +
				"&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text +
				"&ROOMTYPEID=" + m_roomTypeID +
				"&ROOMTYPENAME=" + lblRoomType.Text;
			// The current page is shown bold and without a URL, so it cannot be clicked.
			if (Convert.ToInt32(hlkPageNum.Text) == m_iCurPageNum)
			{
				hlkPageNum.Font.Bold = true;
				hlkPageNum.NavigateUrl = "";
			}
		}

		/// <summary>
		/// dtlHotelSerarchList　イベントハンドラ
		/// </summary>
		private void dtlStayingPlanList_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			// Each facility row gets its link, image, alt text, shortened intro, up to five plans
			// and an all-plans link.
			System.Web.UI.WebControls.Image img = (System.Web.UI.WebControls.Image)e.Item.FindControl("imgHotel");
			HyperLink hyl = (HyperLink)e.Item.FindControl("hylHotel");
			HyperLink hylArea = (HyperLink)e.Item.FindControl("hylAreaName");

			// IDs are zero-padded to four digits, for example "12" becomes "0012", for URLs and
			// image names.
			String FacilityId = ((Label)e.Item.FindControl("facilityId")).Text.PadLeft(4, '0');

			hylArea.NavigateUrl = htl_url + FacilityId;
			hyl.NavigateUrl = hylArea.NavigateUrl;
			// The template's image URL holds "0000" as the spot where the padded facility ID goes.
			img.ImageUrl = htl_url + img.ImageUrl.Replace("0000", FacilityId);

			String strFacilityname = "";
			String strPrefecturename = "";
			String strAreaname = "";
			// Costs two lookups per facility row; empty strings come back when the facility or its
			// area is not found.
			GetImageAltData(Convert.ToInt32(FacilityId), out strFacilityname, out strPrefecturename, out strAreaname);
			img.AlternateText = strFacilityname + " " + strPrefecturename + "・" + strAreaname;


			Label lblIntroduction = (Label)e.Item.FindControl("lblHotelIntroduction");
			// Cut to 150 characters before newlines become <br>, so the cut never splits a tag.
			if (lblIntroduction.Text.Length > CNT_SUB_LENGTH )
				lblIntroduction.Text = lblIntroduction.Text.Substring(0, CNT_SUB_LENGTH);
			//改行対応
			lblIntroduction.Text = lblIntroduction.Text.Replace("\n","<br>");

			//表示するプランの設定と取得（上位５プラン）
			DataTable tb = plan.GetSearchPurplePlanList(int.Parse(FacilityId),
													m_lodgNum,
													m_minPrice,
													m_maxPrice,
													m_check_In_Day,
													m_stay_Day,
													m_roomClassID,
													m_planTypeID,
													m_roomTypeID);

			//順位付け[N_CHEAP_ORDER]が未設定な為、６位以下を削除する...
			for (int iCnt = 0; iCnt < tb.Rows.Count; iCnt++)
			{
				// After a removal iCnt is stepped back, so index 5 is checked again until the
				// table holds only the first five rows.
				if (iCnt >= 5)
					tb.Rows.RemoveAt(iCnt--);
			}



			// The handler is attached before DataBind so dtlPlan_ItemDataBound runs for each plan
			// row.
			DataList dtlPlan = (DataList)e.Item.FindControl("dtlPlan");
			dtlPlan.ItemDataBound += new DataListItemEventHandler(dtlPlan_ItemDataBound);
			dtlPlan.DataSource = tb;
			dtlPlan.DataBind();

			// The count covers all plans of the facility, not only the five shown.
			int iCntPlanByFacility = plan.GetPlanListCountByFacility(FacilityId);
			HyperLink hylAllPlanCheck = (HyperLink)e.Item.FindControl("hylAllPlanCheck");
			hylAllPlanCheck.NavigateUrl = htl_url + FacilityId;
			hylAllPlanCheck.Text = "全" + iCntPlanByFacility.ToString() + "プランをチェックする";

		}

		/// <summary>
		/// dtlPlan　イベントハンドラ
		/// </summary>
		private void dtlPlan_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			//区切り線
			if (e.Item.ItemIndex != 0)
				((Panel)e.Item.FindControl("pnlLine")).Visible = true;

			//施設ID取得
			String FacilityId = ((Label)e.Item.FindControl("lblFacilityId")).Text.PadLeft(4, '0');
			// The min and max person counts come from the plan row and drive both the range label
			// and the PSN parameter.
			String strPlanID = ((Label)e.Item.FindControl("lblPlanId")).Text;
			String strLodgNumMin = ((Label)e.Item.FindControl("lblLodgNum_Min")).Text;
			String strLodgNumMax = ((Label)e.Item.FindControl("lblLodgNum_Max")).Text;			 

			//表示する利用者数（指定なし４人まで）変更　08/06/10
			if (strLodgNumMin.CompareTo(strLodgNumMax)!=0)
				((Label)e.Item.FindControl("lblLodgNum_Min")).Text = strLodgNumMin + "～" + strLodgNumMax;

			// A chosen person count wins; otherwise a plan starting at 1 uses 1 when its max is
			// below 2 and 2 when it is not, and any other plan uses its minimum. For example min 1
			// and max 4 give "2".
			String strLodgNum = "-1";
			if (m_lodgNum != -1)
				strLodgNum = m_lodgNum.ToString();
			else if (strLodgNumMin == "1")
			{
				// strLodgNumMax must be numeric here or int.Parse throws.
				if (int.Parse(strLodgNumMax) < 2)
					strLodgNum = "1";
				else
			strLodgNum = "2";
			}
			else
				strLodgNum = strLodgNumMin;

			
			//プランカテゴリーにて、遷移先を変更
			String strPlanCategory = ((Label)e.Item.FindControl("lblPlanCategory")).Text;
			// Only categories 0, 3, 4 and 5 get a link and an icon here; other values keep the
			// template's settings.
			HyperLink hyl = (HyperLink)e.Item.FindControl("hylPlan");
			System.Web.UI.WebControls.Image img = (System.Web.UI.WebControls.Image)e.Item.FindControl("imgPlanCategoryIcon");
			
			switch (strPlanCategory)
			{
				case "0":	//OZのオススメプラン（男女のみ）
					hyl.NavigateUrl = htl_url + FacilityId + "/8800.aspx";
					img.ImageUrl = htl_url  + "images/oz.gif";
					break;
				case "3":	//一人旅向けプラン
					hyl.NavigateUrl = htl_url + FacilityId + "/single.aspx";
					img.ImageUrl = htl_url + "images/oz_single.gif";
					break;
				case "4":	//女性向けプラン
					hyl.NavigateUrl = htl_url + FacilityId + "/girls.aspx";
					img.ImageUrl = htl_url + "images/oz_girls.gif";
					break;
				case "5":	//ヤフプラン
					// Only this category links to the plan detail page, passing plan, facility,
					// category and person count.
					hyl.NavigateUrl = root_url + "Search/PlanDetail.aspx?PID=" + strPlanID +
						"&FID=" + FacilityId +
						"&CID=" + strPlanCategory +
						"&PSN=" + strLodgNum;
					img.ImageUrl = htl_url + "images/ya.gif";
					break;
			}


			//予約ボタンのイメージ変更
			ImageButton imgbt = (ImageButton)e.Item.FindControl("imgbtReserve");
			// Every plan row's reserve button gets the same image from htl_url.
			imgbt.ImageUrl = htl_url + "images/reserve.gif";
		}

		/// <summary>
		/// 利用者数のリスト情報を作成する
		/// </summary>
		private DataTable CreatLodgNumList()
		{
			// VALUE holds the number used in the link and TEXT the shown label, for example 3 and
			// "3名".
			DataTable dtb = new DataTable();
			dtb.Columns.Add(new DataColumn("VALUE", typeof(string)));
			dtb.Columns.Add(new DataColumn("TEXT", typeof(string)));

			DataRow dr = dtb.NewRow();
			
			//１～４名分のリスト作成			
			for (int i = 1; i <= 4; i++)
			{
				dr = dtb.NewRow();
				dr["VALUE"] = i;
				dr["TEXT"] = i.ToString() + "名";
				dtb.Rows.Add(dr);
			}

			return dtb;

		}

		/// <summary>
		/// ヘッダ情報の出力
		/// </summary>
		private void HeadInfSet()
		{
			// The title is fixed; keywords and description reuse the area and room-type labels, so
			// this must run after GetReSerachConditions has filled them.
			Title = "【OZmallの憧れホテルステイ予約】";
			KeyWord = lblAreaName.Text + "・" + lblRoomType.Text;
			Description = lblAreaName.Text + "・" + lblRoomType.Text;
		}

		/// <summary>
		/// 画像のALT情報を元情報から取得する
		/// </summary>
		private void GetImageAltData(Int32 nFacilityID, out String facilityname,
		out String prefecturename, out String areaname)
		{
			// All outputs start empty so the caller gets "" for anything not found.
			int nAreaID = -1;
			facilityname = "";
			prefecturename = "";
			areaname = "";

			DataTable FacilityData = null;
			DataTable AreaData = null;

			Starts.Mitetor.TravelBusiness.Facility FacilityBusiness = new Starts.Mitetor.TravelBusiness.Facility();
			Starts.Mitetor.TravelBusiness.Area AreaInfo = new Starts.Mitetor.TravelBusiness.Area();

			// The facility's area ID is needed to look up the prefecture and area names.
			FacilityData = FacilityBusiness.GetDetail(nFacilityID);

			if (FacilityData.Rows.Count > 0)
			{
				facilityname = Convert.ToString(FacilityData.Rows[0]["S_FACILITY_NAME"]);
				nAreaID = Convert.ToInt32(FacilityData.Rows[0]["N_AREA_ID"]);

				AreaData = AreaInfo.GetDetail(nAreaID);

				if (AreaData.Rows.Count > 0)
				{
					prefecturename = Convert.ToString(AreaData.Rows[0]["S_PREFECTURE_NAME"]);
					areaname = Convert.ToString(AreaData.Rows[0]["S_AREA_NAME"]);
				}
			}
		}



		#region Web フォーム デザイナで生成されたコード

		/// <summary>
		/// InitializeComponent runs before base.OnInit, so the Load and item-bound handlers are
		/// registered before Page_Load fires.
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
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容をコード エディタで
		/// 変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.dtlLodgNumList.ItemDataBound += new DataListItemEventHandler(dtlLodgNumList_ItemDataBound);
			this.dtlRoomClassList.ItemDataBound += new DataListItemEventHandler(dtlRoomClassList_ItemDataBound);
			this.dtlPlanTypeList.ItemDataBound += new DataListItemEventHandler(dtlPlanTypeList_ItemDataBound);
			this.dtlRoomTypeList.ItemDataBound += new DataListItemEventHandler(dtlRoomTypeList_ItemDataBound);
			this.dtlStayingPlanList.ItemDataBound += new DataListItemEventHandler(dtlStayingPlanList_ItemDataBound);
			this.dlPageNum.ItemDataBound += new DataListItemEventHandler(dlPageNum_ItemDataBound);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
    
		/// <summary>
		/// Marks the response as already expired and no-cache, so going back reloads the search
		/// from the server.
		/// </summary>
		private void NoCache()
		{
			Response.Buffer = true;
			Response.ExpiresAbsolute = DateTime.Now.AddSeconds(-1d);
			Response.Expires = 0;
			Response.CacheControl = "no-cache";
		}

		/// <summary>
		/// 「利用人数」リンクから処理
		/// </summary>
		private void dtlLodgNumList_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			// Each of these four handlers reads the template's NavigateUrl as the bound ID value
			// and rewrites it into a full search URL, for example "3" becomes
			// "Search_Purple.aspx?ACT=ACT&LODGNUM=3&...".
			HyperLink hyl = (HyperLink)e.Item.FindControl("hlkLodgNum");

			hyl.NavigateUrl = "Search_Purple.aspx?ACT=ACT&LODGNUM=" + hyl.NavigateUrl + 
				"&ROOMCLASSNAME="	+ lblRoomClass.Text +
				"&PLANTYPEID="		+ m_planTypeID +
				"&PLANTYPENAME="	+ lblPlanType.Text +
				"&ROOMTYPEID="		+ m_roomTypeID +
				"&ROOMTYPENAME="	+ lblRoomType.Text;
		}
		/// <summary>
		/// 「部屋クラス」リンクから処理
		/// </summary>
		private void dtlRoomClassList_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{			
			// The link text is the room class name and is passed as ROOMCLASSNAME so the label can
			// show it after the click.
			HyperLink hyl = (HyperLink)e.Item.FindControl("hylRooClass");

			hyl.NavigateUrl = "Search_Purple.aspx?ACT=ACT&ROOMCLASSID=" + hyl.NavigateUrl + 
				"&ROOMCLASSNAME="	+ hyl.Text +
				"&LODGNUM="			+ m_lodgNum +
				"&PLANTYPEID="		+ m_planTypeID +
				"&PLANTYPENAME="	+ lblPlanType.Text +
				"&ROOMTYPEID="		+ m_roomTypeID +
				"&ROOMTYPENAME="	+ lblRoomType.Text;
		}
		/// <summary>
		/// 「プランタイプ」リンクから処理
		/// </summary>
		private void dtlPlanTypeList_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{			
			// Sets the chosen plan type ID and name and carries the current person count, room
			// class and room type.
			HyperLink hyl = (HyperLink)e.Item.FindControl("hylPlanType");

			hyl.NavigateUrl = "Search_Purple.aspx?ACT=ACT&PLANTYPEID=" + hyl.NavigateUrl + 
				"&PLANTYPENAME="	+ hyl.Text +
				"&LODGNUM="			+ m_lodgNum +
				"&ROOMCLASSID="		+ m_roomClassID +
				"&ROOMCLASSNAME="	+ lblRoomClass.Text +
				"&ROOMTYPEID="		+ m_roomTypeID +
				"&ROOMTYPENAME="	+ lblRoomType.Text;
		}
		/// <summary>
		/// 「部屋タイプ」リンクから処理
		/// </summary>
		private void dtlRoomTypeList_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{			
			// Sets the chosen room type ID and name and carries the current person count, room
			// class and plan type.
			HyperLink hyl = (HyperLink)e.Item.FindControl("hylRoomType");

			hyl.NavigateUrl = "Search_Purple.aspx?ACT=ACT&ROOMTYPEID=" + hyl.NavigateUrl +
				"&ROOMTYPENAME="	+ hyl.Text +
				"&LODGNUM="			+ m_lodgNum +
				"&ROOMCLASSID="		+ m_roomClassID +
				"&ROOMCLASSNAME="	+ lblRoomClass.Text +
				"&PLANTYPEID="		+ m_planTypeID +
				"&PLANTYPENAME="	+ lblPlanType.Text;
		}


		/// <summary>
		/// 閲覧しているセッション情報を抹消する
		/// </summary>
		private void ClearSession()
		{
			// AREAID=YES keeps the current area while all other conditions are cleared; the
			// check-in day is not touched here.
			if (Request["AREAID"] == null || Request["AREAID"].ToString() != "YES")
			{
				Session.Remove("SS_AREA_ID");
				Session.Remove("SS_AREA_NAME");
			}
			Session.Remove("SS_STAY_DAY");
			Session.Remove("SS_LODGING_NUM");
			Session.Remove("SS_MIN_PRICE");
			Session.Remove("SS_MAX_PRICE");
			Session.Remove("SS_ROOMCLASS_ID");
			Session.Remove("SS_ROOMCLASS_NAME");
			Session.Remove("SS_PLANTYPE_ID");
			Session.Remove("SS_PLANTYPE_NAME");
			Session.Remove("SS_ROOMTYPE_ID");
			Session.Remove("SS_ROOMTYPE_NAME");
		}

		/// <summary>
		/// カレンダー遷移
		/// </summary>
		protected void imgbtReserve_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{
			// The button's naming container is the plan row, so labels are looked up in that row
			// only.
			DataListItem dl = (DataListItem)((ImageButton)sender).NamingContainer;
			
			String strIdentName = "lblFacilityId";
			String strFacilityID = ((Label)dl.FindControl(strIdentName)).Text.PadLeft(4, '0');
			
			String strLodgNum	  = "-1";
			// Fields hold their defaults on a postback, so the chosen person count is read again
			// from the session.
			if (Session["SS_LODGING_NUM"] != null && Session["SS_LODGING_NUM"].ToString() != "-1")
				m_lodgNum = int.Parse(Session["SS_LODGING_NUM"].ToString());
			// The person count passed to the calendar follows the same rule as in
			// dtlPlan_ItemDataBound.
			String strLodgNumMin = ((Label)dl.FindControl("lblLodgNum")).Text;
			String strLodgNumMax = ((Label)dl.FindControl("lblLodgNum_Max")).Text;
			if (m_lodgNum != -1)
				strLodgNum = m_lodgNum.ToString();
			else if (strLodgNumMin == "1")
			{
				if (int.Parse(strLodgNumMax) < 2)
					strLodgNum = "1";
			else
			strLodgNum = "2";
			}
			else
				strLodgNum = strLodgNumMin;

			String strPlanID = ((Label)dl.FindControl("lblPlanId")).Text;
			String strPlanCategory = ((Label)dl.FindControl("lblPlanCategory")).Text;
			// With no date chosen, the stay starts today shifted by sysOZDate.OZDate hours;
			// otherwise the shown date label is parsed back.
			String strStayFromDay = System.DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd");
			if (lblPurpleDate.Text != "指定なし")
				strStayFromDay = System.DateTime.Parse(lblPurpleDate.Text).ToString("yyyy/MM/dd");

			/* カレンダーへの受け渡しに利用する、共通セッション変数に格納 */
			Session.Add("SS_RSV_FACILITY_ID", strFacilityID);
			// The calendar page reads these SS_RSV_ keys, so all of them are set before the
			// transfer.
			Session.Add("SS_RSV_LODG_NUM", strLodgNum);
			Session.Add("SS_RSV_PLAN_ID", strPlanID);
			Session.Add("SS_RSV_PLAN_CATEGORY", strPlanCategory);
			Session.Add("SS_RSV_STAY_FROM_DAY", strStayFromDay);
			Session.Add("SS_RSV_CAL_FIRST_DATE", System.DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));

			/* 予約カレンダーを開く */
			Server.Transfer(root_url + "Calendar/Rsvlist.aspx");
		}
	}

}
