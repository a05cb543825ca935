/*
 * Lists facilities for one prefecture or one area, 20 per page, with previous/next links and a
 * reserve button on each row. Page_Load picks the category and URL roots from the session kind and
 * reads the search condition from session. On the first request it then fetches the total count
 * and one page of rows, binds them to dlResultList and calls MakePage, which needs totalCount and
 * curPageNum already set. dlResultList_ItemDataBound fills each row's links, image and hidden
 * facility id, and Reserve_Click later reads that id back to seed reservation session keys before
 * transferring to the calendar page. When the TestFlag setting is true, the local stub methods
 * replace the Search and Area calls.
 */
using System;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Common;

namespace Starts.Mitetor.User.Common.Search
{
	/// <summary>
	/// AreaSrchRslt の概要の説明です。
	/// </summary>
	public class AreaSrchRslt : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblAreaName;
		protected System.Web.UI.WebControls.Label lblAreaNameTitle;
		protected System.Web.UI.WebControls.DataList dlResultList;
		protected System.Web.UI.WebControls.HyperLink HyperLink1;
		protected System.Web.UI.WebControls.HyperLink HyperLink2;
		protected System.Web.UI.WebControls.HyperLink LinkPrev;
		protected System.Web.UI.WebControls.HyperLink LinkNext;
		protected string areaNameList = String.Empty;
		protected string urlRoot = String.Empty;
		/// <summary>
		/// Query-string key carrying the zero-based page number, used both when reading the request
		/// and when building the paging links.
		/// </summary>
		private string PARA_PAGE		    = "page";
		private const string PARA_CONDITION_FLAG = "ConditionFlg";
		private const string PARA_CONDITION_ID	 = "ConditionID";
		private const string PARA_PREFECTURE_NAME = "PrefectureName";
		/// <summary>
		/// Rows per page, and also the multiplier that turns a page number into the row offset
		/// passed to the list queries.
		/// </summary>
		private const int    CNT_INPAGE         = 20;
		/// <summary>
		/// Width that facility ids are zero-padded to in image paths.
		/// </summary>
		private const int    CNT_BR_MAX         = 4;
		private string imagePrefix = String.Empty;
		private Area area = new Area();
		private Starts.Mitetor.TravelBusiness.Search search = new Starts.Mitetor.TravelBusiness.Search();
		/// <summary>
		/// Convert.ToBoolean on a missing setting (a null string) gives false, so the live Search
		/// and Area calls are the default.
		/// </summary>
		private bool FLAG_TEST = Convert.ToBoolean(System.Configuration.ConfigurationSettings.AppSettings["TestFlag"]);
		protected int categoryId;
		/// <summary>
		/// Search mode read from session: 1 searches by prefecture and 2 by area. Any other value,
		/// including 0 when either session key is missing, leaves the labels unset, binds the list
		/// to null and keeps totalCount at 0.
		/// </summary>
		protected int conditionFlg;
		private int conditionID;
		private string prefectureName;
		private string facilityId = String.Empty;
		private int curPageNum;
		private int totalCount;
		/// <summary>
		/// Facility id stored by Reserve_Click; it is empty until that handler runs on this
		/// instance.
		/// </summary>
		public string FacilityId
		{
			get
			{
				return this.facilityId;
			}
		}
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Convert.ToString of a missing session value gives an empty string, which falls to
			// the default branch, so any kind other than H or O maps to category 3.
			string category = Convert.ToString(Session["SSHEADKIND"]);
			switch (category)
			{
				case "H":
					categoryId = 1;
					urlRoot	   = Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"]);
					imagePrefix= Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"]);
					break;
				case "O":
					categoryId = 2;
					urlRoot = Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_OSN"]);
					imagePrefix= Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_OSN"]);
					break;
				default:
					categoryId = 3;
					urlRoot    = Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_RRT"]);
					imagePrefix= Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_OSN"]);
					break;
			}

			// Loading and binding happen only on the first request; on a postback such as the
			// reserve click, the list is not queried again.
			if(!IsPostBack)
			{
				if(!FLAG_TEST)
				{
					if(Session[PARA_CONDITION_FLAG] != null && Session[PARA_CONDITION_ID] != null )
					{
						conditionFlg = Convert.ToInt32(Session[PARA_CONDITION_FLAG]);
						conditionID  = Convert.ToInt32(Session[PARA_CONDITION_ID]);
					}
					if(Session[PARA_PREFECTURE_NAME]!=null)
						prefectureName= Session[PARA_PREFECTURE_NAME].ToString();
				}
				else
				{
					if(Session[PARA_CONDITION_FLAG] != null && Session[PARA_CONDITION_ID] != null )
					{
						conditionFlg = Convert.ToInt32(Session[PARA_CONDITION_FLAG]);
						conditionID  = Convert.ToInt32(Session[PARA_CONDITION_ID]);
					}
					if(Session[PARA_PREFECTURE_NAME]!=null)
						prefectureName= Session[PARA_PREFECTURE_NAME].ToString();
					// Test mode forces category 1 and a relative image prefix, overriding what the
					// session switch set above.
					imagePrefix = "Hotel/";
					categoryId=1;
				}
				try
				{
					#region Switch Package and Query string according to Request.QueryString.Get value
					object myValue;
					DataTable resultTable = null;
					myValue = Request.QueryString.Get( PARA_PAGE );

					// No page parameter means the first page; a non-numeric value throws and lands
					// in the catch below.
					if(myValue == null)
						curPageNum = 0;
					else
						curPageNum = Convert.ToInt32(myValue); //Current Page
					if(conditionFlg == 1)
					{
						this.lblAreaName.Text = prefectureName;
						this.lblAreaNameTitle.Text = prefectureName;
					}
					else if(conditionFlg == 2)
					{
						this.lblAreaName.Text =  GetAreaName(conditionID);
						this.lblAreaNameTitle.Text =  GetAreaName(conditionID);
					}
			
					if(!FLAG_TEST)
					{
						if( conditionFlg == 1 )
						{
							totalCount    = search.GetFacilityCountByPrefecture(categoryId, conditionID);
							// Offset is page number times page size: page 2 asks for at most 20
							// rows starting at row 40.
							resultTable   = search.GetFacilityListByPrefecture(categoryId, conditionID, (curPageNum * CNT_INPAGE), CNT_INPAGE);
						}
						else if( conditionFlg == 2)
						{
							totalCount    = search.GetFacilityCountByArea(categoryId, conditionID);
							resultTable   = search.GetFacilityListByArea(categoryId, conditionID, (curPageNum * CNT_INPAGE), CNT_INPAGE);
						}
					}
					else
					{
						if( conditionFlg == 1 )
						{
							totalCount    = this.GetFacilityCountByPrefecture(categoryId, conditionID);
							resultTable   = this.GetFacilityListByPrefecture(categoryId, conditionID, (curPageNum * CNT_INPAGE), CNT_INPAGE);
						}
						else if( conditionFlg == 2)
						{
							totalCount    = this.GetFacilityCountByArea(categoryId, conditionID);
							resultTable   = this.GetFacilityListByArea(categoryId, conditionID, (curPageNum * CNT_INPAGE), CNT_INPAGE);
						}
					}
					#endregion

					// A null resultTable, left when conditionFlg is neither 1 nor 2, binds an
					// empty list.
					dlResultList.DataSource = resultTable;
					dlResultList.DataBind();
					// MakePage must come after the count query because it reads totalCount.
					MakePage();
				}
				catch
				{
					// Any failure in reading the parameters, querying or binding sends the user to
					// the shared error page with the ScrErr3002 key.
					Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr3002=");
				}
			}
		}
		#region Web フォーム デザイナで生成されたコード
		override protected void OnInit(EventArgs e)
		{
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{    
			this.dlResultList.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dlResultList_ItemDataBound);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void MakePage()
		{
			// The prev link points at page curPageNum - 1 and is hidden on page 0; its text is set
			// in both branches.
			if(curPageNum > 0)
			{
				this.LinkPrev.Visible =  true;
				this.LinkPrev.Text    =  "＜前の" + CNT_INPAGE + "件";

				this.LinkPrev.NavigateUrl = "AreaSrchRslt.aspx?" + PARA_PAGE + "=" + Convert.ToString(curPageNum - 1);
			}
			else
			{
				this.LinkPrev.Text    =  "＜前の" + CNT_INPAGE + "件";
				this.LinkPrev.Visible =  false;
			}

			int maxPage = (int)Math.Ceiling(totalCount / (double)CNT_INPAGE);
			// The rows left after this page decide the next link. With 48 results, page 0 leaves
			// 28 and offers 20, page 1 leaves 8 and offers 8, and page 2 gives -12, so the link is
			// hidden.
			int remainingCount = totalCount - ((curPageNum + 1) * CNT_INPAGE);
			if(remainingCount > 0)
			{
				this.LinkNext.Visible =  true;
				if(remainingCount > CNT_INPAGE)
					this.LinkNext.Text = "次の" + CNT_INPAGE + "件＞";
				else
					this.LinkNext.Text = "次の" + remainingCount + "件＞";
				this.LinkNext.NavigateUrl = "AreaSrchRslt.aspx?" + PARA_PAGE + "=" + Convert.ToString(curPageNum + 1);
			}
			else
				this.LinkNext.Visible =  false;
		}

		/// <summary>
		/// Gets the area detail table and returns S_AREA_NAME from its first row, or an empty
		/// string when the table has no rows.
		/// </summary>
		private string GetAreaName(int areaId)
		{
			string retVal = string.Empty;

			DataTable detail = null;
			if(!FLAG_TEST)
				detail = area.GetDetail(areaId);
			else
				detail = this.GetDetail(areaId);
			
			if(detail.Rows.Count > 0)
				retVal = Convert.ToString(detail.Rows[0]["S_AREA_NAME"]);

			return retVal;
		}
		private void dlResultList_ItemDataBound(object sender, DataListItemEventArgs e)
		{
			// Only data rows are filled; header, footer and separator items are skipped.
			if(e.Item.ItemType == ListItemType.AlternatingItem || e.Item.ItemType == ListItemType.Item)
			{
				DataRowView drv = (DataRowView)e.Item.DataItem;
				string areaName = string.Empty ;
				string facilityName = string.Empty;
				string facilityId = string.Empty;
				string facility_note = string.Empty;
				// Both branches read the same columns, so prefecture and area results must share
				// this column set.
				if(conditionFlg == 1)
				{
					areaName     = Convert.ToString(drv["S_AREA_NAME"]);
					facilityName = Convert.ToString(drv["S_FACILITY_NAME"]);
					facilityId   = Convert.ToString(drv["N_FACILITY_ID"]);
					facility_note = Convert.ToString(drv["S_FACILITY_NOTE"]);
				}
				else
				{
					areaName     = Convert.ToString(drv["S_AREA_NAME"]);
					facilityName = Convert.ToString(drv["S_FACILITY_NAME"]);
					facilityId   = Convert.ToString(drv["N_FACILITY_ID"]);
					facility_note = Convert.ToString(drv["S_FACILITY_NOTE"]);
				}

				//イメージ表示
				System.Web.UI.WebControls.Image imgArea1 = (System.Web.UI.WebControls.Image)e.Item.FindControl("ImgArea");
				string facilityId_str="";
				// Left-pads the id to CNT_BR_MAX digits. Id "7" gets three zeros, giving
				// imagePrefix + "0007/images/search_area_0007.jpg"; ids with four or more digits
				// are used as they are.
				for(int i=0; i<CNT_BR_MAX - facilityId.Length; i++)
					facilityId_str += "0";
				imgArea1.ImageUrl    = imagePrefix + facilityId_str + facilityId + "/images/search_area_"  + facilityId_str + facilityId + ".jpg";
				//表示文モロモロ
				HyperLink imgArea  = (HyperLink)e.Item.FindControl("linkAreaName");
				HyperLink imgArea2 = (HyperLink)e.Item.FindControl("linkImage");
				imgArea.Text		 = "[" + areaName + "]" + facilityName;
				((Label)e.Item.FindControl("lblFacilityId")).Text = facilityId;
				// PadLeft(4, '0') yields the same padded id as the loop above, so the page link
				// and the image share one folder, e.g. urlRoot + "0007/index.aspx".
				imgArea.NavigateUrl  =	this.urlRoot + facilityId.PadLeft(4, '0') + "/index.aspx";
				imgArea2.NavigateUrl =  imgArea.NavigateUrl;
				((ImageButton)e.Item.FindControl("ImgBtnReserve")).ImageUrl	=	"../images/reserve.gif";

				((Label)e.Item.FindControl("lblFacilityNote")).Text = facility_note;
			}
		}

		/// <summary>
		/// Finds the DataList row that owns the clicked button through NamingContainer and reads
		/// the id from that row's hidden label.
		/// </summary>
		protected void Reserve_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{	
			DataListItem item = (DataListItem) ((ImageButton)sender).NamingContainer;
			this.facilityId     = ((Label)item.FindControl("lblFacilityId")).Text;
			Session.Add("SS_RSV_FACILITY_ID", this.facilityId);
			// Clears any plan id and stay start day already in session. It sets the calendar's
			// first date to the current time shifted by the OZDate hour offset, formatted
			// yyyy/MM/dd.
			Session.Add("SS_RSV_PLAN_CATEGORY", "-1");
			Session.Remove("SS_RSV_PLAN_ID");
			Session.Add("SS_RSV_CAL_FIRST_DATE", DateTime.Now.AddHours(new SystemSetup().OZDate).ToString("yyyy/MM/dd"));
			Session.Remove("SS_RSV_STAY_FROM_DAY");
			// Server.Transfer runs the calendar page within this same request and session, in
			// place of this page.
			Server.Transfer("../Calendar/Rsvlist.aspx");
		}

		#region Test Codes
		/// <summary>
		/// Test stub that returns one fixed area row, so GetAreaName has a value in test mode.
		/// </summary>
		private DataTable GetDetail(int areaId)
		{
			DataTable table = new DataTable();

			table.Columns.Add(new DataColumn("N_AREA_ID", typeof(int)));
			table.Columns.Add(new DataColumn("S_AREA_NAME", typeof(string)));
			table.Columns.Add(new DataColumn("N_PREFECTURE_ID", typeof(int)));
			table.Columns.Add(new DataColumn("S_PREFECTURE_NAME", typeof(string)));

			DataRow newRowData = table.NewRow();

			newRowData["N_AREA_ID"]				= 123;
			newRowData["S_AREA_NAME"]			= "東京都";
			newRowData["N_PREFECTURE_ID"]		= 123;
			newRowData["S_PREFECTURE_NAME"]  	= 123;
			table.Rows.Add(newRowData);

			return table;
		}
		/// <summary>
		/// Test stub that builds five fixed area rows across three prefectures; the
		/// N_FACILITY_COUNT column is declared but no row sets it.
		/// </summary>
		private DataTable GetListWithCount(int categoryId)
		{
			DataTable table = new DataTable();

			table.Columns.Add(new DataColumn("N_AREA_ID", typeof(int)));
			table.Columns.Add(new DataColumn("S_AREA_NAME", typeof(string)));
			table.Columns.Add(new DataColumn("N_PREFECTURE_ID", typeof(int)));
			table.Columns.Add(new DataColumn("S_PREFECTURE_NAME", typeof(string)));
			table.Columns.Add(new DataColumn("N_FACILITY_COUNT", typeof(int)));

			DataRow newRowData;

			newRowData = table.NewRow();

			newRowData["N_AREA_ID"] = 123;
			newRowData["S_AREA_NAME"] = "新宿";
			newRowData["N_PREFECTURE_ID"] = 123;
			newRowData["S_PREFECTURE_NAME"] = "東京都";
			table.Rows.Add(newRowData);

			newRowData = table.NewRow();

			newRowData["N_AREA_ID"] = 124;
			newRowData["S_AREA_NAME"] = "赤坂・六本木";
			newRowData["N_PREFECTURE_ID"] = 123;
			newRowData["S_PREFECTURE_NAME"] = "東京都";
			table.Rows.Add(newRowData);

			newRowData = table.NewRow();

			newRowData["N_AREA_ID"] = 125;
			newRowData["S_AREA_NAME"] = "みなとみらい";
			newRowData["N_PREFECTURE_ID"] = 123;
			newRowData["S_PREFECTURE_NAME"] = "神奈川県";
			table.Rows.Add(newRowData);
		  
			newRowData = table.NewRow();

			newRowData["N_AREA_ID"] = 126;
			newRowData["S_AREA_NAME"] = "舞浜・浦安";
			newRowData["N_PREFECTURE_ID"] = 123;
			newRowData["S_PREFECTURE_NAME"] = "千葉県";
			table.Rows.Add(newRowData);
		
			newRowData = table.NewRow();

			newRowData["N_AREA_ID"] = 127;
			newRowData["S_AREA_NAME"] = "幕張";
			newRowData["N_PREFECTURE_ID"] = 123;
			newRowData["S_PREFECTURE_NAME"] = "千葉県";
			table.Rows.Add(newRowData);

			return table;
		}
		/// <summary>
		/// Fixed count of 48 in test mode, matched by the 48-row cap in the list stub so paging
		/// stays consistent.
		/// </summary>
		private int GetFacilityCountByArea(int categoryId, int areaId)
		{			
			return 48;
		}

		private DataTable GetFacilityListByArea(int categoryId, int areaId, int startIndex, int maxCount)
		{
			DataTable table = new DataTable();

			table.Columns.Add(new DataColumn("N_FACILITY_ID", typeof(int)));
			table.Columns.Add(new DataColumn("S_FACILITY_NAME", typeof(string)));
			table.Columns.Add(new DataColumn("N_AREA_ID", typeof(int)));
			table.Columns.Add(new DataColumn("S_AREA_NAME", typeof(string)));
			table.Columns.Add(new DataColumn("S_FACILITY_NOTE", typeof(string)));
			// Yields rows startIndex to startIndex + maxCount - 1 and stops at 48: a start of 40
			// with 20 requested gives 8 rows, with ids 40 to 47.
			for(int i=startIndex; i < startIndex + maxCount; i++)
			{
				if(i >= 48)
				{
					break;
				}

				DataRow newRowData;

				newRowData = table.NewRow();

				newRowData["N_FACILITY_ID"] = i;
				newRowData["S_FACILITY_NAME"] = "センチュリーハイアット東京" + i;
				newRowData["N_AREA_ID"] = 123 + i;
				newRowData["S_AREA_NAME"] = "新宿" + i;
				newRowData["S_FACILITY_NOTE"] = "東京都庁の北隣に位置する、くつろぎ感あふれるシティホテル。部屋からはきらめくイルミネーションや新宿中央公園の緑豊かな眺めを独占！ " + i;
				table.Rows.Add(newRowData);
			}

			return table;
		}

		private int GetFacilityCountByPrefecture(int categoryId, int areaId)
		{			
			return 48;
		}

		/// <summary>
		/// Test stub matching the area version, differing only in the text prefixes of its
		/// generated values.
		/// </summary>
		private DataTable GetFacilityListByPrefecture(int categoryId, int areaId, int startIndex, int maxCount)
		{
			DataTable table = new DataTable();

			table.Columns.Add(new DataColumn("N_FACILITY_ID", typeof(int)));
			table.Columns.Add(new DataColumn("S_FACILITY_NAME", typeof(string)));
			table.Columns.Add(new DataColumn("N_AREA_ID", typeof(int)));
			table.Columns.Add(new DataColumn("S_AREA_NAME", typeof(string)));
			table.Columns.Add(new DataColumn("S_FACILITY_NOTE", typeof(string)));
			for(int i=startIndex; i < startIndex + maxCount; i++)
			{
				if(i >= 48)
				{
					break;
				}

				DataRow newRowData;

				newRowData = table.NewRow();

				newRowData["N_FACILITY_ID"] = i;
				newRowData["S_FACILITY_NAME"] = "1センチュリーハイアット東京" + i;
				newRowData["N_AREA_ID"] = 123 + i;
				newRowData["S_AREA_NAME"] = "1新宿" + i;
				newRowData["S_FACILITY_NOTE"] = "1東京都庁の北隣に位置する、くつろぎ感あふれるシティホテル。部屋からはきらめくイルミネーションや新宿中央公園の緑豊かな眺めを独占！ " + i;
				table.Rows.Add(newRowData);
			}

			return table;
		}
		#endregion 
	}
}
