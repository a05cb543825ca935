/*
 * Lists facilities with availability on one check-in date, 20 per page, and starts a reservation
 * for the chosen facility and date. Page_Load runs on every request: it parses the date from the
 * ParaD query value, maps the session kind to a category and URL roots, and gets the total count.
 * CheckResult can then reject a past date or an empty result with a message before any list is
 * fetched. When the search is accepted, one page of rows is bound and MakePage builds links that
 * carry both the date and the page number. Reserve_Click copies the row's facility id and the raw
 * date text into session and transfers to the calendar page.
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
	/// DailySrchRslt の概要の説明です。
	/// </summary>
	public class DailySrchRslt : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.HyperLink LinkPrev;
		protected System.Web.UI.WebControls.HyperLink LinkNext;
		protected System.Web.UI.WebControls.Label lblCheckIn;
		protected System.Web.UI.WebControls.Label lblCheckIn2;
		protected System.Web.UI.WebControls.Label lblErrorMsg;
		protected System.Web.UI.WebControls.DataList dlResultList;

		protected string urlRoot = String.Empty;
		/// <summary>
		/// Query key for the zero-based page number.
		/// </summary>
		private string PARA_PAGE	   = "page";
		private string imagePrefix = String.Empty;
		/// <summary>
		/// Query key holding the target date text, which is parsed and also kept word for word in
		/// lblLodgingDate.
		/// </summary>
		private string PARA_TARGET_DATE		    = "ParaD";
		private const int CNT_INPAGE = 20;
		private Starts.Mitetor.TravelBusiness.Search search = new Starts.Mitetor.TravelBusiness.Search();
		private bool FLAG_TEST = Convert.ToBoolean(System.Configuration.ConfigurationSettings.AppSettings["TestFlag"]);
		protected int categoryId;
		private int curPageNum;
		private int totalCount;
		private DateTime targetDate;
		/// <summary>
		/// Set when CheckResult rejects the search; the list and the paging links are then left
		/// unbound.
		/// </summary>
		protected bool errFlag = false;
		private string facilityId = String.Empty;
		private string lodgingDate = String.Empty;
		protected System.Web.UI.WebControls.Label lblLodgingDate;

		public string FacilityId
		{
			get{return this.facilityId;}
		}
		/// <summary>
		/// Date text that Reserve_Click copies from lblLodgingDate; it is empty before that handler
		/// runs.
		/// </summary>
		public string LodgingDate
		{
			get{return this.lodgingDate;}
		}
		private void Page_Load(object sender, System.EventArgs e)
		{
			if(!FLAG_TEST)
			{
				// ParaD is required: DateTime.Parse throws on a missing or unparsable value.
				this.lblLodgingDate.Text = Request.QueryString.Get(PARA_TARGET_DATE);
				targetDate = DateTime.Parse(this.lblLodgingDate.Text);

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
						urlRoot = Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_RRT"]);
						categoryId = 3;
						imagePrefix= Convert.ToString(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_OSN"]);
						break;
				}
			}
			else
			{
				// Test mode uses a fixed date and category 1 and leaves urlRoot and imagePrefix
				// empty.
				this.targetDate = DateTime.Parse("2005/11/25");
				this.categoryId=1;
			}

			object myValue;
			myValue = Request.QueryString.Get(PARA_PAGE);
			if(myValue == null)
				curPageNum = 0;
			else
				curPageNum = Convert.ToInt32(myValue);

			// ToString("D") writes the long date pattern of the current culture; category 1 gets
			// its own wording.
			if(categoryId.Equals(1))
				lblCheckIn.Text = targetDate.ToString("D") + "に空室があるホテル";
			else
				lblCheckIn.Text = targetDate.ToString("D") + "空室がある宿";
			lblCheckIn2.Text = this.lblCheckIn.Text;

			// The count is fetched first because CheckResult needs it to decide whether to query
			// the list at all.
			if(!FLAG_TEST)
				totalCount =  search.GetFacilityCountByCheckin(categoryId, targetDate);
			else
				totalCount =  GetFacilityCountByCheckin(categoryId, targetDate);
			
			if(!CheckResult())
				errFlag = true;
			else
			{
				DataTable resultTable = null; 
				// The offset is page number times page size, so page 1 fetches rows 20 to 39.
				if(!FLAG_TEST)
					resultTable =  search.GetFacilityListByCheckin(categoryId, targetDate, (curPageNum * CNT_INPAGE), CNT_INPAGE);
				else
					resultTable =  GetFacilityListByCheckin(categoryId, targetDate, (curPageNum * CNT_INPAGE), CNT_INPAGE);
			
				dlResultList.DataSource = resultTable;
				dlResultList.DataBind();
				this.MakePage();
			}
		}

		/// <summary>
		/// Returns false and shows a message from MsgCom.msg, section DailySrchRslt, when the date
		/// is before today (key OLD_DATE) or the count is zero (key RESULT_NONE). The date test
		/// comes first, so a past date with no results shows OLD_DATE; today itself passes.
		/// </summary>
		private bool CheckResult()
		{
			bool retVal = true;

			CommApi api = new CommApi();
			api.psFile = Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Message/MsgCom.msg");
			api.psSec  = "DailySrchRslt";

			if(this.targetDate.CompareTo(System.DateTime.Today) < 0)
			{
				retVal = false;
				api.psKey = "OLD_DATE";
				this.lblErrorMsg.Text = api.GetValFile();
			}
			else if(totalCount == 0)
			{
				retVal = false;
				api.psKey = "RESULT_NONE";
				this.lblErrorMsg.Text = api.GetValFile();
			}

			return retVal;
		}

		private void MakePage()
		{
			if(curPageNum > 0)
			{
				this.LinkPrev.Visible =  true;

				// targetDate is written in its default DateTime ToString form, which the next
				// request reads back through DateTime.Parse. This method sets no text for the prev
				// link.
				this.LinkPrev.NavigateUrl = "DailySrchRslt.aspx?" + PARA_TARGET_DATE + "=" + targetDate + "&" + PARA_PAGE + "=" + Convert.ToString(curPageNum - 1);
			}
			else
				this.LinkPrev.Visible =  false;

			int maxPage = (int)Math.Ceiling(totalCount / (double)CNT_INPAGE);
			// With 48 results, page 0 leaves 28 and offers 20, page 1 leaves 8 and offers 8, and
			// page 2 hides the link.
			int remainingCount = totalCount - ((curPageNum + 1) * CNT_INPAGE);
			if(remainingCount > 0)
			{
				this.LinkNext.Visible =  true;
				if(remainingCount > CNT_INPAGE)
					this.LinkNext.Text = "次の" + CNT_INPAGE + "件＞";
				else
					this.LinkNext.Text = "次の" + remainingCount + "件＞";
				this.LinkNext.NavigateUrl = "DailySrchRslt.aspx?" + PARA_TARGET_DATE + "=" + targetDate + "&" + PARA_PAGE + "=" + Convert.ToString(curPageNum + 1);
			}
			else
				this.LinkNext.Visible =  false;
		}
		
		private void dlResultList_ItemDataBound(object sender, DataListItemEventArgs e)
		{
			if(e.Item.ItemType == ListItemType.AlternatingItem || e.Item.ItemType == ListItemType.Item)
			{
				DataRowView drv = (DataRowView)e.Item.DataItem;
				// ToString on a DBNull column gives an empty string rather than throwing.
				string areaName = drv["S_AREA_NAME"].ToString();
				string facilityName = drv["S_FACILITY_NAME"].ToString();
				string facilityId   = drv["N_FACILITY_ID"].ToString();
				string facility_note = drv["S_FACILITY_NOTE"].ToString();

				//イメージ表示
				System.Web.UI.WebControls.Image imgArea1 = (System.Web.UI.WebControls.Image)e.Item.FindControl("ImgArea");
				string facilityId_str="";
				// Same zero padding as the area results page, with the width 4 written inline: id
				// "12" becomes "0012" in both the image path and the facility link.
				for(int i=0; i<4 - facilityId.Length; i++)
					facilityId_str += "0";
				imgArea1.ImageUrl    = imagePrefix + facilityId_str + facilityId + "/images/search_area_"  + facilityId_str + facilityId + ".jpg";
				//表示文モロモロ
				HyperLink imgArea  = (HyperLink)e.Item.FindControl("linkAreaName");
				HyperLink imgArea2 = (HyperLink)e.Item.FindControl("linkImage");
				imgArea.Text		 = "[" + areaName + "]" + facilityName;
				((Label)e.Item.FindControl("lblFacilityId")).Text = facilityId;
				imgArea.NavigateUrl  =	this.urlRoot + facilityId.PadLeft(4, '0') + "/index.aspx";
				imgArea2.NavigateUrl =  imgArea.NavigateUrl;
				((ImageButton)e.Item.FindControl("ImgBtnReserve")).ImageUrl	=	"../images/reserve.gif";

				((Label)e.Item.FindControl("lblFacilityNote")).Text = facility_note;
			}
		}

		protected void Reserve_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{	
			// The button's NamingContainer is its DataList row, whose hidden label holds the id
			// bound in dlResultList_ItemDataBound.
			DataListItem item = (DataListItem) ((ImageButton)sender).NamingContainer;
			this.facilityId     = ((Label)item.FindControl("lblFacilityId")).Text;
			this.lodgingDate    = lblLodgingDate.Text;
			Session.Add("SS_RSV_FACILITY_ID", this.facilityId);
			Session.Add("SS_RSV_PLAN_CATEGORY", "-1");
			Session.Remove("SS_RSV_PLAN_ID");
			Session.Add("SS_RSV_CAL_FIRST_DATE", DateTime.Now.AddHours(new SystemSetup().OZDate).ToString("yyyy/MM/dd"));
			// Unlike the area results page, this sets the stay start day to the searched date text
			// instead of removing it.
			Session.Add("SS_RSV_STAY_FROM_DAY", this.lodgingDate);
			Server.Transfer("../Calendar/Rsvlist.aspx");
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

		#region Test Codes
		/// <summary>
		/// Test stub count of 48, matched by the 48-row cap in the list stub below.
		/// </summary>
		private int GetFacilityCountByCheckin(int categoryId, DateTime date)
		{		
			return 48;
		}

		private DataTable GetFacilityListByCheckin(int categoryId, DateTime date, int startIndex, int maxCount)
		{			
			DataTable table = new DataTable();

			table.Columns.Add(new DataColumn("N_FACILITY_ID", typeof(int)));
			table.Columns.Add(new DataColumn("S_FACILITY_NAME", typeof(string)));
			table.Columns.Add(new DataColumn("N_AREA_ID", typeof(int)));
			table.Columns.Add(new DataColumn("S_AREA_NAME", typeof(string)));
			table.Columns.Add(new DataColumn("S_FACILITY_NOTE", typeof(string)));
			
			// Builds rows startIndex to startIndex + maxCount - 1, capped at 48, so page 2 (start
			// 40) gets 8 rows.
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
		#endregion Test Codes
	}
}
