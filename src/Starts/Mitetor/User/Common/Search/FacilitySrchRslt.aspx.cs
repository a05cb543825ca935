/*
 * Lists one page of facilities in the category picked from the session's header kind, with area
 * jump links, paging links and a reserve button on each row. Page_Load sets the category and URL
 * roots, reads the page number from the query string and gets the total count. With no results,
 * CheckResult shows a message; otherwise it loads the page's rows, builds the area link HTML,
 * binds the DataList and sets the paging links. dlResultList_ItemDataBound fills each row and
 * keeps its id in a label, which Reserve_Click reads back before it stores reservation values in
 * session and transfers to the calendar page. When the TestFlag setting is true, local methods
 * with fixed data are used instead of the business calls.
 */
namespace Starts.Mitetor.User.Common.Search
{
    using System;
    using System.Configuration;
    using System.Data;
    using System.Drawing;
    using System.Web;
    using System.Web.SessionState;
    using System.Web.UI;
    using System.Web.UI.WebControls;
    using System.Web.UI.HtmlControls;

    public class FacilitySrchRslt : System.Web.UI.Page
    {
        /// <summary>
        /// HTML of the area jump links built by getAreaListHtml, or empty when there are no
        /// results.
        /// </summary>
        protected string areaNameList = string.Empty;
        /// <summary>
        /// Base URL for facility detail links; each link adds the zero-padded facility id and
        /// "/index.aspx".
        /// </summary>
        protected string urlRoot = string.Empty;
        /// <summary>
        /// Base URL for row images; it stays empty in test mode because only the non-test branch
        /// sets it.
        /// </summary>
        private string imagePrefix = string.Empty;       

        /// <summary>
        /// Page size; it sets the row offset for each page and the largest count shown in the next
        /// link.
        /// </summary>
        private const int CNT_INPAGE = 20;
        /// <summary>
        /// Number of area links per line before a line break is added.
        /// </summary>
        private const int CNT_BR_MAX = 3;
        private string PARA_PAGE = "page";
        private Starts.Mitetor.TravelBusiness.Area area = new Starts.Mitetor.TravelBusiness.Area();
        private Starts.Mitetor.TravelBusiness.Search search = new Starts.Mitetor.TravelBusiness.Search();
        /// <summary>
        /// Read once when the page object is built; if the setting is absent, Convert.ToBoolean on
        /// a null string gives false, so the business classes are used.
        /// </summary>
        private bool FLAG_TEST = Convert.ToBoolean(ConfigurationSettings.AppSettings["TestFlag"]);
        protected System.Web.UI.WebControls.Label lblAreaName;
        protected System.Web.UI.WebControls.DataList dlResultList;
        protected System.Web.UI.WebControls.HyperLink HyperLink1;
        protected System.Web.UI.WebControls.HyperLink HyperLink2;
        protected System.Web.UI.WebControls.Label lblErrorMsg;
        protected System.Web.UI.WebControls.HyperLink LinkPrev;
        protected System.Web.UI.WebControls.HyperLink LinkNext;
        protected System.Web.UI.WebControls.HyperLink lnkCategory;
        protected System.Web.UI.WebControls.Label lblCategoryName;
        protected System.Web.UI.WebControls.Label lblConditionCategory;

        /// <summary>
        /// Set when the total count is zero; the list and paging links are then not built.
        /// </summary>
        protected bool errFlag = false;
        /// <summary>
        /// 1, 2 or 3 from the header kind; test mode always uses 1.
        /// </summary>
        protected int categoryId;
        private int curPageNum;
        private int totalCount;

        private string facilityId = string.Empty;

        /// <summary>
        /// Returns the id stored by Reserve_Click; before that it is empty.
        /// </summary>
        public string FacilityId
        {
            get
            {
                return facilityId;
            }
        }

        private void Page_Load(object sender, System.EventArgs e)
        {
            if (!FLAG_TEST)
            {
                // "H" gives category 1, "O" gives 2, and anything else, including a missing
                // session value, gives 3.
                switch (Convert.ToString(Session["SSHEADKIND"]))
                {
                    case "H":
                        categoryId = 1;
                        urlRoot = Convert.ToString(ConfigurationSettings.AppSettings["URL_ROOT_HTL"]);
                        imagePrefix = Convert.ToString(ConfigurationSettings.AppSettings["URL_ROOT_HTL"]);
                        lblCategoryName.Text = "ホテル";
                        lnkCategory.Text = "ホテル";
                        lblConditionCategory.Text = "ホテル";
                        this.lnkCategory.NavigateUrl = "http://www.travel-portal.example/hotel/";
                        break;
                    case "O":
                        categoryId = 2;
                        urlRoot = Convert.ToString(ConfigurationSettings.AppSettings["URL_ROOT_OSN"]);
                        imagePrefix = Convert.ToString(ConfigurationSettings.AppSettings["URL_ROOT_OSN"]);
                        lblCategoryName.Text = "温泉";
                        lnkCategory.Text = "温泉";
                        lblConditionCategory.Text = "温泉";
                        this.lnkCategory.NavigateUrl = "http://www.travel-portal.example/onsen/";
                        break;
                    default:
                        urlRoot = Convert.ToString(ConfigurationSettings.AppSettings["URL_ROOT_RRT"]);
                        categoryId = 3;
                        imagePrefix = Convert.ToString(ConfigurationSettings.AppSettings["URL_ROOT_OSN"]);
                        lblCategoryName.Text = "リゾート";
                        lnkCategory.Text = "リゾート";
                        lblConditionCategory.Text = "リゾート";
                        this.lnkCategory.NavigateUrl = "http://www.travel-portal.example/resort/";
                        break;
                }
            }
            else
            {
                // Only the category is set here, so the labels, category link and URL roots keep
                // their defaults.
                categoryId = 1;
            }

            object objPage = Request.QueryString.Get(PARA_PAGE);
            // No page parameter means the first page; a value that is not numeric makes
            // Convert.ToInt32 throw.
            if (objPage == null) curPageNum = 0;
            else curPageNum = Convert.ToInt32(objPage);

            if (!FLAG_TEST)
            {
                // The count is needed before any rows are loaded, both for the empty check and
                // later for the next link in MakePage.
                totalCount = search.GetFacilityCountByCategory(categoryId);
            }
            else
            {
                totalCount = GetFacilityCountByCategory(categoryId);
            }

            if (!CheckResult())
            {
                errFlag = true;
            }
            else
            {
                DataTable dtResult = null;

                if (!FLAG_TEST)
                {
                    // The offset is page times page size, so page 2 asks for rows 40 to 59.
                    dtResult = search.GetFacilityListByCategory(
                        categoryId,
                        Starts.Mitetor.TravelBusiness.Search.SortKeyGetFacilityListByCategory.None,
                        curPageNum * CNT_INPAGE, CNT_INPAGE);
                }
                else
                {
                    dtResult = GetFacilityListByCategory(
                        categoryId,
                        Starts.Mitetor.TravelBusiness.Search.SortKeyGetFacilityListByCategory.None,
                        curPageNum * CNT_INPAGE, CNT_INPAGE);
                }

                // This must run before DataBind: it sorts the table's DefaultView by area id, and
                // binding a DataTable goes through that view, so the list is also shown in area
                // order.
                areaNameList = getAreaListHtml(dtResult);
                dlResultList.DataSource = dtResult;
                dlResultList.DataBind();

                // Paging links are set only when there are results; on an empty result they keep
                // their markup defaults.
                MakePage();
            }
        }


        /// <summary>
        /// Returns false only for a zero total and then loads the "RESULT_NONE" text from the
        /// "DailySrchRslt" section of the message file under the site root.
        /// </summary>
        private bool CheckResult()
        {
            bool result = true;

            Starts.Mitetor.Common.CommApi msgBox = new Starts.Mitetor.Common.CommApi();
            msgBox.psFile = this.Server.MapPath(ConfigurationSettings.AppSettings["URL_ROOT"] + @"Message/MsgCom.msg");
            msgBox.psSec = "DailySrchRslt";

            if (totalCount == 0)
            {
                result = false;
                msgBox.psKey = "RESULT_NONE";
                lblErrorMsg.Text = msgBox.GetValFile();
            }
            return result;
        }

        #region Web Form Designer generated code
        override protected void OnInit(System.EventArgs e)
        {
            //
            // CODEGEN : This call is required by the ASP.NET Web Form Designer.
            //
            InitializeComponent();
            base.OnInit(e);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.dlResultList.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dlResultList_ItemDataBound);
            this.Load += new System.EventHandler(this.Page_Load);
        }
        #endregion

        // show paging
        private void MakePage()
        {
            //Prev Link Setting
            if (curPageNum > 0)
            {
                // Prev is shown on every page after the first and links to the page number one
                // lower.
                LinkPrev.Visible = true;
                LinkPrev.NavigateUrl = "FacilitySrchRslt.aspx?" + PARA_PAGE + "=" + Convert.ToString(curPageNum - 1);
            }
            else
            {
                LinkPrev.Visible = false;
            }

            // Rows left after this page; with 48 rows, page 0 gives 28, page 1 gives 8 and page 2
            // gives -12.
            int afterCount = totalCount - ((curPageNum + 1) * CNT_INPAGE);

            // With 28 left the link offers 20, with 8 left it offers 8, and at zero or below it is
            // hidden.
            if (afterCount > 0)
            {
                this.LinkNext.Visible = true;
                if (afterCount > CNT_INPAGE)
                {
                    this.LinkNext.Text = "次の" + CNT_INPAGE + "件＞";
                }
                else
                {
                    this.LinkNext.Text = "次の" + afterCount + "件＞";
                }
                this.LinkNext.NavigateUrl = "FacilitySrchRslt.aspx?" + PARA_PAGE + "=" + Convert.ToString(curPageNum + 1);
            }
            else
            {
                this.LinkNext.Visible = false;
            }
        }

        /// <summary>
        /// Builds links only for areas that have at least one facility on the current page, keeping
        /// the order of the area list returned for the category.
        /// </summary>
        private string getAreaListHtml(DataTable dtFacilityList)
        {
            string areaList = string.Empty;

            DataTable dtArea = null;

            if (!FLAG_TEST)
            {
                dtArea = area.GetListWithCount(categoryId);
            }
            else
            {
                dtArea = GetListWithCount(categoryId);
            }

            int cntRow = 0;

            foreach (DataRow dr in dtArea.Rows)
            {
                string areaId = dr["N_AREA_ID"].ToString();

                // Setting the sort each time has no effect after the first pass, but the view must
                // be sorted by N_AREA_ID for Find to search that column.
                dtFacilityList.DefaultView.Sort = "N_AREA_ID";
                // Find returns -1 when no row on this page has the area, and that area is then
                // skipped.
                int index = dtFacilityList.DefaultView.Find(new string[] { areaId });

                if(index < 0)
                {
                    continue;
                }

                string areaName = dr["S_AREA_NAME"].ToString();
                string prefName = dr["S_PREFECTURE_NAME"].ToString();

                areaList += "｜<A href='#"
                    + areaId
                    + "' class='link'>"
                    + prefName
                    + "／"
                    + areaName
                    + "</A>";

                // After every third link a closing bar and line break are added, and cntRow is set
                // to -1 so the increment below brings it back to 0.
                if (CNT_BR_MAX - 1 == cntRow)
                {
                    areaList += " |<BR>";
                    cntRow = -1;
                }
                cntRow++;
            }

            // Closes a line left unfinished: with 5 links cntRow ends at 2, so " |" is added,
            // while with 3 or 0 links it ends at 0 and nothing is added.
            if (cntRow % CNT_BR_MAX != 0)
            {
                areaList += " |";
            }

            return areaList;
        }

        private void dlResultList_ItemDataBound(object sender, DataListItemEventArgs e)
        {
            // Header, footer and separator items have no data row, so only item and alternating
            // item rows are filled.
            if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                DataRowView dr = (DataRowView)e.Item.DataItem;
                string areaName = dr["S_AREA_NAME"].ToString();
                string facilityName = dr["S_FACILITY_NAME"].ToString();
                // This local hides the field of the same name; only Reserve_Click sets the field.
                string facilityId = dr["N_FACILITY_ID"].ToString();
                string facilityNote = dr["S_FACILITY_NOTE"].ToString();

                System.Web.UI.WebControls.Image imgArea = (System.Web.UI.WebControls.Image)e.Item.FindControl("ImgArea");

                // Fill facilityId by 0
                string append = "";
                // Pads with zeros to four digits, so "7" becomes "0007"; ids of four or more
                // digits get no padding.
                for (int i = 0; i < 4 - facilityId.Length; i++)
                {
                    append += "0";
                }

                // For id 7 this gives imagePrefix + "0007/images/search_area_0007.jpg".
                imgArea.ImageUrl = imagePrefix + append + facilityId + "/images/search_area_" + append + facilityId + ".jpg";

                HyperLink linkAreaName = (HyperLink)e.Item.FindControl("linkAreaName");
                HyperLink linkImage = (HyperLink)e.Item.FindControl("linkImage");
                linkAreaName.Text = "[" + areaName + "]" + facilityName;
                ((Label)e.Item.FindControl("lblFacilityId")).Text = facilityId;
                // PadLeft gives the same four-digit form as the loop above, so the link and image
                // use one folder.
                linkAreaName.NavigateUrl = urlRoot + facilityId.PadLeft(4, '0') + "/index.aspx";
                linkImage.NavigateUrl = linkAreaName.NavigateUrl;
                ((ImageButton)e.Item.FindControl("ImgBtnReserve")).ImageUrl = "../images/reserve.gif";
                ((Label)e.Item.FindControl("lblFacilityNote")).Text = facilityNote;
            }
        }

        protected void Reserve_Click(object sender, System.Web.UI.ImageClickEventArgs e)
        {
            // The button's naming container is its DataListItem, so the id label from the same row
            // is found.
            DataListItem item = (DataListItem)((ImageButton)sender).NamingContainer;
            this.facilityId = ((Label)item.FindControl("lblFacilityId")).Text;
            Session.Add("SS_RSV_FACILITY_ID", this.facilityId);
            // Plan category is set to "-1", and the plan id and stay start day are removed from
            // session.
            Session.Add("SS_RSV_PLAN_CATEGORY", "-1");
            Session.Remove("SS_RSV_PLAN_ID");
            // The calendar's first date is now plus OZDate hours, written as yyyy/MM/dd.
            Session.Add("SS_RSV_CAL_FIRST_DATE", DateTime.Now.AddHours(new Starts.Mitetor.TravelBusiness.SystemSetup().OZDate).ToString("yyyy/MM/dd"));
            Session.Remove("SS_RSV_STAY_FROM_DAY");
            // Server.Transfer carries on in the same request and does not send a redirect to the
            // browser.
            Server.Transfer("../Calendar/Rsvlist.aspx");
        }

        //********************************
        //temporary code for test data
        //********************************
        private DataTable GetDetail(int areaId)
        {
            DataTable table = new DataTable();
            table.Columns.Add(new DataColumn("N_AREA_ID", typeof(int)));
            table.Columns.Add(new DataColumn("S_AREA_NAME", typeof(string)));
            table.Columns.Add(new DataColumn("N_PREFECTURE_ID", typeof(int)));
            table.Columns.Add(new DataColumn("S_PREFECTURE_NAME", typeof(string)));

            DataRow row = table.NewRow();
            row["N_AREA_ID"] = 123;
            row["S_AREA_NAME"] = "東京都エリアのホテル";
            row["N_PREFECTURE_ID"] = 123;
            row["S_PREFECTURE_NAME"] = 123;
            table.Rows.Add(row);

            return table;
        }

        /// <summary>
        /// Returns five fixed areas with ids 123 to 127; N_FACILITY_COUNT is created but left
        /// empty.
        /// </summary>
        private DataTable GetListWithCount(int categoryId)
        {
            DataTable table = new DataTable();
            table.Columns.Add(new DataColumn("N_AREA_ID", typeof(int)));
            table.Columns.Add(new DataColumn("S_AREA_NAME", typeof(string)));
            table.Columns.Add(new DataColumn("N_PREFECTURE_ID", typeof(int)));
            table.Columns.Add(new DataColumn("S_PREFECTURE_NAME", typeof(string)));
            table.Columns.Add(new DataColumn("N_FACILITY_COUNT", typeof(int)));

            DataRow row1 = table.NewRow();
            row1["N_AREA_ID"] = 123;
            row1["S_AREA_NAME"] = "新宿";
            row1["N_PREFECTURE_ID"] = 123;
            row1["S_PREFECTURE_NAME"] = "東京都";
            table.Rows.Add(row1);

            DataRow row2 = table.NewRow();
            row2["N_AREA_ID"] = 124;
            row2["S_AREA_NAME"] = "赤坂・六本木";
            row2["N_PREFECTURE_ID"] = 123;
            row2["S_PREFECTURE_NAME"] = "東京都";
            table.Rows.Add(row2);

            DataRow row3 = table.NewRow();
            row3["N_AREA_ID"] = 125;
            row3["S_AREA_NAME"] = "みなとみらい";
            row3["N_PREFECTURE_ID"] = 123;
            row3["S_PREFECTURE_NAME"] = "神奈川県";
            table.Rows.Add(row3);

            DataRow row4 = table.NewRow();
            row4["N_AREA_ID"] = 126;
            row4["S_AREA_NAME"] = "舞浜・浦安";
            row4["N_PREFECTURE_ID"] = 123;
            row4["S_PREFECTURE_NAME"] = "千葉県";
            table.Rows.Add(row4);

            DataRow row5 = table.NewRow();
            row5["N_AREA_ID"] = 127;
            row5["S_AREA_NAME"] = "幕張";
            row5["N_PREFECTURE_ID"] = 123;
            row5["S_PREFECTURE_NAME"] = "千葉県";
            table.Rows.Add(row5);

            return table;
        }

        /// <summary>
        /// Returns 48 for any category, so test paging shows pages 0 to 2.
        /// </summary>
        private int GetFacilityCountByCategory(int categoryId)
        {
            return 48;
        }

        private DataTable GetFacilityListByCategory(int categoryId, Starts.Mitetor.TravelBusiness.Search.SortKeyGetFacilityListByCategory sortKey,
            int startIndex, int maxCount)
        {
            DataTable table = new DataTable();
            table.Columns.Add(new DataColumn("N_FACILITY_ID", typeof(int)));
            table.Columns.Add(new DataColumn("S_FACILITY_NAME", typeof(string)));
            table.Columns.Add(new DataColumn("N_AREA_ID", typeof(int)));
            table.Columns.Add(new DataColumn("S_AREA_NAME", typeof(string)));
            table.Columns.Add(new DataColumn("S_FACILITY_NOTE", typeof(string)));
            // Row i has facility id i and area id 123 + i, so only rows 0 to 4 match the five
            // fixed areas; page 0 gets all five area links and page 1 gets none.
            for (int i = startIndex; i < startIndex + maxCount; i++)
            {
                // Stops at the fixed total of 48, so page 2 gets 8 rows.
                if (i >= 48)
                {
                    break;
                }

                DataRow row = table.NewRow();
                row["N_FACILITY_ID"] = i;
                row["S_FACILITY_NAME"] = "センチュリーハイアット東京" + i.ToString();
                row["N_AREA_ID"] = 123 + i;
                row["S_AREA_NAME"] = "新宿" + i.ToString();
                row["S_FACILITY_NOTE"] = "東京都庁の北隣に位置する、くつろぎ感あふれるシティホテル。部屋からはきらめくイルミネーシ" +
                    "ョンや新宿中央公園の緑豊かな眺めを独占！ " + i.ToString();
                table.Rows.Add(row);
            }

            return table;
        }
    }
}
