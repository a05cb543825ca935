/*
 * Shows one page of hotel search results for a prefecture or area taken from the query string,
 * with a page-number switcher and previous/next links. On first load Page_Load calls
 * GetSearchResultList, which records the area in session state, fetches all matching facilities
 * and has ReSetHotelSerachList cut the table to the requested page while setting m_iTotalCount.
 * CreateDataSource and SetEnable read that count afterwards to build the page links, so the order
 * of these calls matters. Row binding then rewrites each hotel's links, image and text, and
 * HeadInfSet derives the page metadata from the area label.
 */
namespace Starts.Mitetor.User.Common.Search
{
	using System;
	using System.Data;
	using System.Drawing;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using Starts.Mitetor.TravelBusiness;
	using Starts.Mitetor.Common;
	using System.Configuration;

	/// <summary>
	/// HotelSrchRslt の概要の説明です。
	/// </summary>
	public class HotelSrchRslt : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblErrorMsg;
		protected System.Web.UI.WebControls.Label lblCount;
		protected System.Web.UI.WebControls.Label lblAreaName;
		protected System.Web.UI.WebControls.Label lblNumber;
		protected System.Web.UI.WebControls.DataList dlFacility;
		protected System.Web.UI.WebControls.DataList dlPageNum;
		protected System.Web.UI.WebControls.HyperLink LinkPrevU;
		protected System.Web.UI.WebControls.HyperLink LinkNextU;
		protected System.Web.UI.WebControls.HyperLink LinkPrevD;
		protected System.Web.UI.WebControls.HyperLink LinkNextD;
		protected System.Web.UI.HtmlControls.HtmlTable tblSearch;
		protected System.Web.UI.WebControls.HyperLink hylLinkPurple;
		protected Starts.Mitetor.User.Common.include.IncHeaderInfo ucHeadInf;

		/// <summary>
		/// Current 1-based page number taken from PAGENUM, and the total result count that
		/// ReSetHotelSerachList sets before any paging code reads it.
		/// </summary>
		int m_iCurPageNum = 1;
		int m_iTotalCount = 0;
		Search search = new Search();

		public string Title = "";
		public string KeyWord = "";
		public string Description = "";

		/// <summary>
		/// Results per page, page links shown at once, and the character limit for a hotel's
		/// introduction text.
		/// </summary>
		private const int CNT_INPAGE = 30;
		private const int CNT_MAXPAGE = 10;
		private const int CNT_SUB_LENGTH = 150;

		/// <summary>
		/// "-1" means not specified. Each stays "-1" unless a non-empty query value arrives.
		/// </summary>
		private string PrefectureId = "-1";
		private string AreaId = "-1";

		private void Page_Load(object sender, System.EventArgs e)
		{
			
			if(!IsPostBack)
			{
				if(Session["SSHEADKIND"] == null)Session.Add("SSHEADKIND", "H");
	
				if(Request["PAGENUM"] != null)
					m_iCurPageNum  = Convert.ToInt32(Request["PAGENUM"].ToString());

				try
				{
					DataTable dt = GetSearchResultList();
					dlFacility.DataSource = dt;
					dlFacility.DataBind();

					dlPageNum.DataSource = CreateDataSource();
					dlPageNum.DataBind();

					//一致なしの場合の処理

					if (dt.Rows.Count <= 0)
					{
						// With no matches, the message comes from the RESULT_NONE key of the
						// shared message file, and the page switcher table is hidden.
						CommApi cm = new CommApi();
						cm.psFile = Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Message/MsgCom.msg");
						cm.psSec = "HotelSearch";
						cm.psKey = "RESULT_NONE";

						lblErrorMsg.Text = cm.GetValFile();
						//ページスイッチャーを表示しない。
						tblSearch.Visible = false;
					}
					// HeadInfSet runs after GetSearchResultList because it reads the area label
					// that method sets.
					HeadInfSet();
					ucHeadInf.DataBind();
				}
				catch
				{
					Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr3002=");					

				}
			}
		}

		#region GetSearchResultList
		private DataTable GetSearchResultList()
		{
			int pK_LIST_COL_ROW_NUM = 1;

			lblAreaName.Text = "【指定なし】";

			// An AREAID value also replaces the session's area id, so later requests use the area
			// chosen here.
			if(Request["AREAID"] != null && Request["AREAID"].ToString() != ""  )
			{
				AreaId = Request["AREAID"].ToString();
				Session.Add("SS_AREA_ID",Request["AREAID"]);
			}
			if(Request["PREFECTUREID"] != null && Request["PREFECTUREID"].ToString() != "")
				PrefectureId = Request["PREFECTUREID"].ToString();

			//都道府県から検索
			if(PrefectureId != "-1" && AreaId == "-1")
			{
				// A prefecture with no area stores all of that prefecture's area ids in session,
				// joined with ",", and their names joined with "、". An empty list stores "-1".
				lblAreaName.Text = "【" + search.GetPrefectureName(PrefectureId) + "】エリアのホテル";

				DataTable dtAreaId = search.GetAreaIdList(PrefectureId, AreaId);

				string tmpArea = "";
				string tmpAreaNone = "";
				string sp = "";				
				string sp2 = "";

				foreach(DataRow row in dtAreaId.Rows)
				{
					tmpArea += sp + row["AREA_ID"].ToString();

					//表示名は地方公共団体名及び（　）内は削除して表示する
					tmpAreaNone += sp2 + row["AREA_NAME_ONLY"].ToString();

					sp = ",";
					sp2 = "、";
				}

				if(tmpArea == "")
					tmpArea = "-1";

				//Session内に検索結果リストを登録
				Session.Add("SS_AREA_ID",tmpArea);
				Session.Add("SS_AREA_NAME",tmpAreaNone);
			}
			else if(AreaId != "-1")
			{
				// An area id takes precedence over a prefecture and stores only that area's name.
				// SS_AREA_ID was already set from the query above.
				string areaName = search.GetAreaName(AreaId);
				lblAreaName.Text = "【" + areaName + "】エリアのホテル";
				Session.Add("SS_AREA_NAME",areaName);
			}

			//都道府県・エリアがともに未指定の場合、SS_AREA_ID・SS_AREA_NAMEはクリア。
			if(PrefectureId == "-1" && AreaId == "-1")
			{
				// With neither given, the session area keys are removed rather than left over from
				// an earlier search.
				Session.Remove("SS_AREA_ID");
				Session.Remove("SS_AREA_NAME");
			}

			//ホテル施設情報取得
			DataTable dtcomAvail = search.GetFacilityRsltList(pK_LIST_COL_ROW_NUM, PrefectureId, AreaId);

			//ＤｌＩｔｅｍｓのぺージング調整
			DataTable dt = ReSetHotelSerachList(dtcomAvail);

			return dt;
		}

		#endregion

		#region ReSetHotelSerachList
		/// <summary>
		/// Keeps only the rows of the current page. While walking the original indexes it removes
		/// index 0 for rows before the page and index CNT_INPAGE for rows after it, because once
		/// the leading rows are gone the page fills indexes 0 to 29. For 70 rows on page 2, 30 rows
		/// are removed from the front, rows 31-60 stay, and the last 10 are removed at index 30.
		/// </summary>
		private DataTable ReSetHotelSerachList(DataTable tb)
		{
			m_iTotalCount = tb.Rows.Count;

			int startCount = (m_iCurPageNum -1) * CNT_INPAGE + 1;
			int endCount   = m_iCurPageNum * CNT_INPAGE;

			if(endCount >= m_iTotalCount) endCount = m_iTotalCount;

			// 件数表示
			lblCount.Text = m_iTotalCount.ToString();
			// Shows the 1-based range, such as "31～60件". With no rows this is replaced by "0件".
			lblNumber.Text = startCount + "～" + endCount + "件";
			if(m_iTotalCount <= 0) lblNumber.Text = "0件";

			// 該当レコードの範囲を指定
			for(int i = 0; i < m_iTotalCount; i++)
			{
				if(i < startCount - 1)
					tb.Rows.RemoveAt(0);
				else if(i >= endCount)
					tb.Rows.RemoveAt(CNT_INPAGE);
			}

			return tb;
		}
 
		#endregion


		#region Create Paging Code
		 
		/// <summary>
		/// The page count is the total divided by 30, rounded up. The list starts four pages before
		/// the current one, but not below 1, and shows at most 10 pages: page 7 of 20 lists 3 to
		/// 12, and page 1 lists 1 to 10.
		/// </summary>
		private DataView CreateDataSource()
		{
			// calculate total page
			int PageCount = m_iTotalCount / CNT_INPAGE;
			
			// Add Modular
			if(m_iTotalCount % CNT_INPAGE != 0)     
				PageCount ++;

			SetEnable(PageCount);

			int startPage = m_iCurPageNum -4;
			if(startPage <= 0) startPage = 1;

			DataTable dt = new DataTable();
      
			dt.Columns.Add(new DataColumn("PageNum", typeof(string)));

			DataRow dr;

			for(int i = startPage; i <= PageCount; i ++)
			{
				dr = dt.NewRow();
				dr["PageNum"] = i.ToString();
				dt.Rows.Add(dr);
				if (i - startPage +1 == CNT_MAXPAGE)
				{
					break;
				}
			}
          
			System.Data.DataView dv= new DataView(dt);
         
			return dv;
		}
        
		/// <summary>
		/// Previous and next links carry the URL-encoded prefecture and area ids so the next
		/// request repeats the same search. On the first page, or with no results, the upper
		/// previous link loses its URL and the lower one is hidden. The next links do the same on
		/// the last page.
		/// </summary>
		private void SetEnable(int PageCount)
		{
			LinkPrevU.NavigateUrl = "HotelSrchRslt.aspx?PAGENUM=" + Convert.ToString(m_iCurPageNum - 1) + "&PREFECTUREID=" + HttpUtility.UrlEncode(PrefectureId) + "&AREAID=" + HttpUtility.UrlEncode(AreaId);
			LinkPrevD.NavigateUrl = "HotelSrchRslt.aspx?PAGENUM=" + Convert.ToString(m_iCurPageNum - 1) + "&PREFECTUREID=" + HttpUtility.UrlEncode(PrefectureId) + "&AREAID=" + HttpUtility.UrlEncode(AreaId);
			
			if(m_iCurPageNum == 1 || m_iTotalCount == 0)
			{
				LinkPrevU.NavigateUrl = "";
				LinkPrevD.Visible     = false;
			}
			else
			{
				LinkPrevD.Visible     = true;
			}

			LinkNextU.NavigateUrl = "HotelSrchRslt.aspx?PAGENUM=" + Convert.ToString(m_iCurPageNum + 1) + "&PREFECTUREID=" + HttpUtility.UrlEncode(PrefectureId) + "&AREAID=" + HttpUtility.UrlEncode(AreaId);
			LinkNextD.NavigateUrl = "HotelSrchRslt.aspx?PAGENUM=" + Convert.ToString(m_iCurPageNum + 1) + "&PREFECTUREID=" + HttpUtility.UrlEncode(PrefectureId) + "&AREAID=" + HttpUtility.UrlEncode(AreaId);

			if(m_iCurPageNum == PageCount || m_iTotalCount == 0)
			{
				LinkNextU.NavigateUrl = "";
				LinkNextD.Visible     = false;
			}
			else
			{
				LinkNextD.Visible     = true;
			}
		}
		#endregion 

		#region dlFacility_ItemDataBound
		private void dlFacility_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			System.Web.UI.WebControls.Image img = (System.Web.UI.WebControls.Image)e.Item.FindControl("imghotel");
			HyperLink hylHotel = (HyperLink)e.Item.FindControl("hylHotel");
			HyperLink hylAreaName = (HyperLink)e.Item.FindControl("hylAreaName");	
			HyperLink hylPlanCheck = (HyperLink)e.Item.FindControl("PlanCheck");	

			// Pads the bound NavigateUrl value with zeros to four characters, so "12" becomes
			// "0012". That value is the path segment under URL_ROOT_HTL for the hotel, plan and
			// image links.
			string subName = hylAreaName.NavigateUrl.PadLeft(4,'0');

			hylAreaName.NavigateUrl = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"] + subName;
			hylHotel.NavigateUrl = hylAreaName.NavigateUrl;
			hylPlanCheck.NavigateUrl = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"] + subName;

			// The "0000" placeholder in the bound image name is replaced by the same segment.
			img.ImageUrl = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"] + subName + "/images/" + img.ImageUrl.Replace("0000", subName);

			//施設特色の表示文字数は「150」とする。
			Label lblHotelIntroduction = (Label)e.Item.FindControl("lblHotelIntroduction");
			// Text is cut to 150 characters before newlines become <br>, so the inserted tags do
			// not count toward the limit.
			if(lblHotelIntroduction.Text.Length > CNT_SUB_LENGTH)
				lblHotelIntroduction.Text = lblHotelIntroduction.Text.Substring(0,CNT_SUB_LENGTH);

			//・[施設特色]は改行で１回改行表示を行う。
			lblHotelIntroduction.Text = lblHotelIntroduction.Text.Replace("\n","<br>");

		}
		#endregion

		private void dlPageNum_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			HyperLink hylPageNum = (HyperLink)e.Item.FindControl("LinkPageNum");	
			// Appends the page number and the URL-encoded ids to the link's bound URL. The current
			// page is shown bold and loses its link.
			hylPageNum.NavigateUrl += hylPageNum.Text + "&PREFECTUREID=" + HttpUtility.UrlEncode(PrefectureId) + "&AREAID=" + HttpUtility.UrlEncode(AreaId);
			
			// Current PageNum を変更する
			if(Convert.ToInt32(hylPageNum.Text) == m_iCurPageNum)
			{
				hylPageNum.Font.Bold = true;
				hylPageNum.NavigateUrl = "";
			}
		}

		#region HeadInfSet
		private void HeadInfSet()
		{
			// Keyword and description are the area label without its brackets, so this must run
			// after GetSearchResultList.
			Title = "【OZmallの憧れホテルステイ予約】";
			string pageName = lblAreaName.Text;
			pageName = pageName.Replace("【","");
			pageName = pageName.Replace("】","");
			KeyWord = pageName;
			Description = pageName;

		}
		#endregion

		/// <summary>
		/// 表示名は地方公共団体名及び（　）内は削除して表示する
		/// </summary>
		/// <param name="name"></param>
		/// <returns></returns>
		private string GetAreaNameOnly(string name)
		{
			// Keeps the text before the first "(", so "Abc(Def)" gives "Abc". A name with a
			// leading "(" or none is returned unchanged.
			int pos = name.IndexOf("(");
			if(pos > 0)
			{
				name = name.Substring(0, pos);
			}
			return name;
		}


		#region Web フォーム デザイナで生成されたコード 
		/// <summary>
		/// InitializeComponent attaches the row-binding and load handlers before base.OnInit, so
		/// they are in place before those events fire.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			//
			// コード エディタと共にコードを編集しないでください。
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
			this.dlFacility.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dlFacility_ItemDataBound);
			this.dlPageNum.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dlPageNum_ItemDataBound);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
