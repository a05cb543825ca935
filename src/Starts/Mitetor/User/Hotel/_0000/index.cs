/*
 * Renders one hotel facility's top page: the facility introduction, filter links for guest count,
 * room class, plan type and room type, up to four limited-plan lists (one per guest count) and up
 * to three featured plan panels. Page_Load takes a four-character facility ID from the folder just
 * before index.aspx in the request path, or from session when that folder is "0000". On the first
 * request it reads the filter conditions, binds the filter lists, binds the plan lists and fills
 * the header fields. Filter links point back to index.aspx with ACT plus one condition, and chosen
 * conditions are kept in session, so they add up over several clicks until a request without ACT
 * clears them. Reservation buttons post back, store facility, guest count, plan category or plan
 * ID and a start date in session, then redirect to the calendar page.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;

using Starts.Mitetor;
using Starts.Mitetor.User.Hotel;

namespace Starts.Mitetor.User.Hotel._0000
{     
    ///<summary>
    /// index の概要の説明です
    ///</summary>
	public class index : System.Web.UI.Page
	{
        /// <summary>
        /// These controls are wired to the markup by ID. The numbered ones (htmlTbl1–4, pnlLine1–3,
        /// pnlPremium1–3, hylPlanName1–3, lblPlanDetail1–3, imgStayplan1–3, imgReservation1–3) are
        /// also found in ShowStayingPlanListEvent by building "prefix + index" strings for
        /// FindControl, so their IDs must keep that pattern.
        /// </summary>
        protected HyperLink hylFacilityName;
        protected Image imgHotelNabication;
        protected Image imgHotel1;
        protected Label lblFacilityTitle;
        protected Label lblFacilityInfo;
        protected Image imgHotel2;
        protected DataList dtlLodgNumList;
        protected DataList dtlRoomClassList;
        protected DataList dtlPlanTypeList;
        protected DataList dtlRoomTypeList;
        protected Panel pnlLine1;
        protected Image imgPersonSub1;
        protected HyperLink hylPlanName1;
        protected Label lblPlanDetail1;
        protected ImageButton imgReservation1;
        protected Panel pnlPremium1;
        protected DataList dtlLodgSingle;
        protected Panel pnlLine2;
        protected Image imgPersonSub2;
        protected HyperLink hylPlanName2;
        protected Label lblPlanDetail2;
        protected ImageButton imgReservation2;
        protected Panel pnlPremium2;
        protected DataList dtlLodgScond;
        protected DataList dtlLodgThird;
        protected DataList dtlLodgFourth;
        protected HtmlTable htmlTbl1;
        protected HtmlTable htmlTbl2;
        protected HtmlTable htmlTbl3;
        protected HtmlTable htmlTbl4;
        protected Image imgStayplan1;
        protected Image imgStayplan2;
        protected Panel pnlLine3;
        protected Image imgPersonSub3;
        protected Image imgStayplan3;
        protected HyperLink hylPlanName3;
        protected Label lblPlanDetail3;
        protected ImageButton imgReservation3;
        protected Panel pnlPremium3;
        /// <summary>
        /// DataBind is called on this header control in Page_Load, right after HeadInfSet has
        /// filled Title, KeyWord and Description.
        /// </summary>
        protected Starts.Mitetor.User.Common.include.IncHeaderInfo ucHeadInf;

        /// <summary>
        /// Filled only by HeadInfSet on the first request. On postbacks they keep these empty
        /// defaults.
        /// </summary>
        public string Title = "";
        public string KeyWord = "";
        public string Description = "";

        //--set globle value
        private int count = 0;
        /// <summary>
        /// Always four characters once set from the path. The value "0000" means the real ID comes
        /// from session key SSFACILITYID.
        /// </summary>
        private string m_facility_ID = "-1";    //施設ID               
        /// <summary>
        /// -1 means no guest-count filter, and all four limited lists and all three featured panels
        /// are considered. Values 1–4 restrict both loops in ShowStayingPlanListEvent to that one
        /// index.
        /// </summary>
        private int m_lodgNum = -1;             //宿泊人数    

        /// <summary>
        /// "-1" is kept when no condition was chosen. These three values are passed unchanged to
        /// every GetPurplePlanList call.
        /// </summary>
        private string m_roomClassID = "-1";    //部屋クラス
        private string m_planTypeID = "-1";     //プランクラス
        private string m_rommTypeID = "-1";     //部屋タイプ

        private Starts.Mitetor.TravelBusiness.Search search = new Starts.Mitetor.TravelBusiness.Search();
        private Starts.Mitetor.TravelBusiness.Plan plan = new Starts.Mitetor.TravelBusiness.Plan();
        /// <summary>
        /// OZDate is used as an hour offset added to the current time when computing the calendar
        /// start date stored at reservation.
        /// </summary>
        private Starts.Mitetor.TravelBusiness.SystemSetup sysOZDate = new Starts.Mitetor.TravelBusiness.SystemSetup();

        /// <summary>
        /// Both are read once per page instance. root_url prefixes the error and calendar redirects
        /// and the plan-detail links, and htl_url prefixes hotel images and featured-plan links.
        /// </summary>
        private string root_url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"];
        private string htl_url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"];
		
        #region ページ初期処理
        /// <summary>
        /// ページ初期処理
        /// </summary>
        /// <returns>なし</returns>
        private void Page_Load(object sender, System.EventArgs e)
        {
            //head ID
            if (Session["SessionName.SSHEADKIND"] == null)
                Session.Add("SSHEADKIND", "H");

            //施設ID
            string myPathAll = Request.Path.ToLower();//FILES\0000\index.aspx
            // Example: "/hotel/0123/index.aspx" has its last slash just before "index.aspx", so
            // Substring(subPos - 4, 4) gives "0123". The folder name must be the four characters
            // right before that slash, and at least four characters must precede it.
            int subPos = myPathAll.LastIndexOf("/");//FILES\0000
            // Paths not ending in index.aspx are sent to the error page. Response.Redirect ends
            // the request here, so the code below does not run for them.
            if (myPathAll.EndsWith("index.aspx"))
            {
                m_facility_ID = myPathAll.Substring(subPos - 4, 4).PadLeft(4, '0');
            }
            else
            {
                // This redirect is outside the try block, so it is not caught by the catch below.
                string url = ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr3002=";
                Response.Redirect(url);
            }
			
            // Any failure inside, for example a missing SSFACILITYID in session (null ToString), a
            // non-numeric LODGNUM or a data-access error, sends the user to the same error page.
            try
            {		
                //ゲットページのとき
                if (m_facility_ID == "0000")
                    m_facility_ID = Session["SSFACILITYID"].ToString().PadLeft(4, '0');
                else//ポストバィのとき
                    Session.Add("SSFACILITYID", m_facility_ID);

                // The lists and labels are built only on the first request. On postbacks from
                // reservation buttons only the facility ID above is set, and the click handler
                // runs afterwards with it.
                if (!IsPostBack)
                {
                    // The order matters here. GetReSerachConditions sets the filter fields and may
                    // replace m_facility_ID from session, and both following methods read those
                    // fields.
                    GetReSerachConditions();//条件取得
                    ShowStayingPlanListConditions();//一覧条件画面作成
                    ShowStayingPlanListEvent();	//一覧内容画面作成	

                    //--headinfo タイトル
                    HeadInfSet(Int32.Parse(m_facility_ID));
                    // Bound after HeadInfSet so the header sees the filled values.
                    ucHeadInf.DataBind();
                    //--
                    //--cacheりメソッド
                    NoCache();
                    //--
                }
            }
            catch
            {
                string url = ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr3002=";
                Response.Redirect(url);
            }
        }
        #endregion

        #region 条件取得
        /// <summary>
        /// 条件取得
        /// </summary>
        /// <returns>なし</returns>
        private void GetReSerachConditions()
        {
            // No ACT means a fresh visit, so stored filters are cleared. With ACT, session values
            // are loaded first and then overwritten by any query parameters present, which are
            // saved back. Example: a click with LODGNUM=2 stores 2, and a later click with
            // ROOMCLASSID=x keeps the 2 from session and adds the room class.
            if (Request["ACT"] == null)
            {
                SessionClear();

                //施設ID
                Session.Add("SSFACILITYID", m_facility_ID);
            }
            else
            {
                //宿泊数
                if (Session["SS_LODGING_NUM"] != null)
                    m_lodgNum = Convert.ToInt32(Session["SS_LODGING_NUM"].ToString());

                //部屋クラスID 
                if (Session["SS_ROOMCLASS_ID"] != null)
                    m_roomClassID = Session["SS_ROOMCLASS_ID"].ToString();

                //プランクラスID
                if (Session["SS_PLANTYPE_ID"] != null)
                    m_planTypeID = Session["SS_PLANTYPE_ID"].ToString();

                //部屋タイプID
                if (Session["SS_ROOMTYPE_ID"] != null)
                    m_rommTypeID = Session["SS_ROOMTYPE_ID"].ToString();

                if (Request["LODGNUM"] != null)
                {
                    // int.Parse throws on a non-numeric value, and the exception ends up in
                    // Page_Load's catch, which redirects to the error page.
                    m_lodgNum = int.Parse(Request["LODGNUM"].ToString());
                    Session.Add("SS_LODGING_NUM", Request["LODGNUM"]);
                }

                if (Request["ROOMCLASSID"] != null)
                {
                    m_roomClassID = Request["ROOMCLASSID"].ToString();
                    Session.Add("SS_ROOMCLASS_ID", Request["ROOMCLASSID"]);
                }

                if (Request["PLANTYPEID"] != null)
                {
                    m_planTypeID = Request["PLANTYPEID"].ToString();
                    Session.Add("SS_PLANTYPE_ID", Request["PLANTYPEID"]);
                }

                if (Request["ROOMTYPEID"] != null)
                {
                    m_rommTypeID = Request["ROOMTYPEID"].ToString();
                    Session.Add("SS_ROOMTYPE_ID", Request["ROOMTYPEID"]);
                }

                // In the ACT case the facility ID from session replaces the one taken from the
                // path.
                m_facility_ID = Session["SSFACILITYID"].ToString().PadLeft(4, '0');
            }

            //--画像
            imgHotelNabication.ImageUrl = htl_url + imgHotelNabication.ImageUrl.Replace("ffff", m_facility_ID);
            // The markup's image URLs contain the placeholder "ffff", which is replaced by the
            // facility ID before the htl_url prefix is added.
            imgHotel1.ImageUrl = htl_url + imgHotel1.ImageUrl.Replace("ffff", m_facility_ID);
            imgHotel2.ImageUrl = htl_url + imgHotel2.ImageUrl.Replace("ffff", m_facility_ID);
            //----------------------------------
        }
        #endregion

        #region 一覧条件画面作成
        /// <summary>
        /// 一覧条件画面作成
        /// </summary>
        /// <returns>なし</returns>
        private void ShowStayingPlanListConditions()
        {
            //--施設名取得
            hylFacilityName.Text = plan.GetFacilityName(Int32.Parse(m_facility_ID)) + "(ホテルTOP)";
            //-----------

            //人数条件（固定）
            dtlLodgNumList.DataSource = CreatLodgNumList();
            // The guest-count choices are the fixed values 1–4 from CreatLodgNumList and do not
            // come from the database.
            dtlLodgNumList.DataBind();

            //部屋クラス条件
            DataTable dt_room_class = plan.GetRoomClassList(Int32.Parse(m_facility_ID));
            dtlRoomClassList.DataSource = dt_room_class;
            dtlRoomClassList.DataBind();

            //プランタイプ条件
            DataTable dt_plan_type = plan.GetPlanTypeList(Int32.Parse(m_facility_ID));
            dtlPlanTypeList.DataSource = dt_plan_type;
            dtlPlanTypeList.DataBind();

            //部屋タイプ条件
            DataTable dt_room_type = plan.GetRoomTypeList(Int32.Parse(m_facility_ID), -1, "-1");
            // Called with -1 and "-1" as its extra arguments, unlike the other condition lists.
            dtlRoomTypeList.DataSource = dt_room_type;
            dtlRoomTypeList.DataBind();
        }
        #endregion

        #region 一覧内容画面作成
        /// <summary>
        /// 一覧内容画面作成
        /// </summary>
        /// <returns>なし</returns>
        private void ShowStayingPlanListEvent()
        {
            //施設表題&施設紹介
            DataTable dt_facility_info = plan.GetFacilityInfoList(m_facility_ID);
            // Only the first row is used because of the break. With no rows, both labels keep
            // their markup text. Newlines become <br> so line breaks show in HTML.
            foreach (DataRow dr in dt_facility_info.Rows)
            {
                lblFacilityTitle.Text = dr["FACILITY_SUB_TITLE"].ToString();
                lblFacilityInfo.Text = dr["FACILITY_INTRODUCTION"].ToString();
                lblFacilityTitle.Text = lblFacilityTitle.Text.Replace("\n", "<br>");
                lblFacilityInfo.Text = lblFacilityInfo.Text.Replace("\n", "<br>");
                break;
            }

            //---------限定プランリスト---------
            //--限定プラン（宿泊人数別）

            DataList[] dtLodg = new DataList[5];

            // Index 0 stays null so that array index equals guest count i in the loop below.
            dtLodg[1] = dtlLodgSingle;
            dtLodg[2] = dtlLodgScond;
            dtLodg[3] = dtlLodgThird;
            dtLodg[4] = dtlLodgFourth;

            DataTable dt = null;

            for (int i = 1; i <= 4; i++)
            {
                // htmlTbl i wraps the limited list for guest count i. It is hidden when the guest
                // filter excludes i or when the query returns no rows.
                HtmlTable htmlTbl = (HtmlTable)this.Page.FindControl("htmlTbl" + i);
                if (m_lodgNum == -1 || i == m_lodgNum)
                {
                    // Category "5" marks limited plans. The same value is used in Reserve_Click
                    // and in the plan-detail links built by the ItemDataBound handlers.
                    dt = plan.GetPurplePlanList(m_facility_ID, i, m_roomClassID, m_planTypeID, m_rommTypeID, "5");
                    // count is set before DataBind, so while list i binds, its ItemDataBound
                    // handler compares ItemIndex with this list's own row count.
                    count = dt.Rows.Count;
                    dtLodg[i].DataSource = dt;
                    dtLodg[i].DataBind();

                    //取得件数が0の場合タグを消す
                    if (dt.Rows.Count <= 0)
                        htmlTbl.Visible = false;
                }
                else
                    htmlTbl.Visible = false;
            }

            //--プレミアムプラン（種類別）
            //プレミアムプラン リストイメージをあベイルにする					
            for (int i = 1; i <= 3; i++)
            {
                // Featured panels use i as guest count with fixed categories: 1→"3", 2→"0", 3→"4".
                // The same pairs are passed by Reservation_Click1–3.
                if (m_lodgNum == -1 || i == m_lodgNum)
                {
                    string category = "";
                    HyperLink hyl = (HyperLink)this.Page.FindControl("hylPlanName" + i);
                    switch (i)
                    {
                        case 1: category = "3"; hyl.NavigateUrl = htl_url + m_facility_ID + "/single.aspx"; break;
                        case 2: category = "0"; hyl.NavigateUrl = htl_url + m_facility_ID + "/8800.aspx"; break;
                        case 3: category = "4"; hyl.NavigateUrl = htl_url + m_facility_ID + "/girls.aspx"; break;
                    }
                    // The featured query runs even when the link target was set but the panel
                    // later stays hidden. Only a non-empty result shows the panel.
                    dt = plan.GetPurplePlanList(m_facility_ID, i, m_roomClassID, m_planTypeID, m_rommTypeID, category);
                    count = dt.Rows.Count;
                    if (dt.Rows.Count > 0)
                    {
                        Panel pnlPremium = (Panel)this.Page.FindControl("pnlPremium" + i);
                        pnlPremium.Visible = true;

                        Label lblDetail = (Label)this.Page.FindControl("lblPlanDetail" + i);
                        lblDetail.Text = plan.GetPlanMain(m_facility_ID, category).Replace("\n", "<br>");

                        HtmlTable htmlTbl = (HtmlTable)this.Page.FindControl("htmlTbl" + i);
                        Panel pnlLine = (Panel)this.Page.FindControl("pnlLine" + i);
                        // This makes htmlTbl i visible again even if the first loop hid it because
                        // its limited list was empty. A featured plan with rows therefore always
                        // shows that table.
                        htmlTbl.Visible = true;
                        pnlLine.Visible = false;
                    }

                    //--画像
                    Image imgSrc = (Image)this.Page.FindControl("imgStayplan" + i);
                    // Images are rewritten whenever i passes the guest filter, whether or not the
                    // panel has rows.
                    imgSrc.ImageUrl = htl_url + imgSrc.ImageUrl.Replace("ffff", m_facility_ID);
                    ImageButton imgBtn = (ImageButton)this.Page.FindControl("imgReservation" + i);
                    // The reservation button image only gets the htl_url prefix. No "ffff"
                    // replacement is done.
                    imgBtn.ImageUrl = htl_url + imgBtn.ImageUrl;
                    //----------------------------------
                }
            }
            //-------------------------------------------       		
        }
        #endregion

        #region 人数条件作成
        /// <summary>
        /// 人数条件作成
        /// </summary>
        /// <returns>人数条件</returns>
        private DataTable CreatLodgNumList()
        {
            // VALUE holds the guest count and TEXT the display text, for example VALUE 2 and TEXT
            // "2名". The list markup reads these columns.
            DataTable dt = new DataTable();
            dt.Columns.Add(new DataColumn("VALUE", typeof(string)));
            dt.Columns.Add(new DataColumn("TEXT", typeof(string)));

            DataRow dr = dt.NewRow();
            for (int i = 1; i <= 4; i++)
            {
                dr = dt.NewRow();
                dr["VALUE"] = i;
                dr["TEXT"] = i.ToString() + "名";
                dt.Rows.Add(dr);
            }

            return dt;
        }
        #endregion

        #region 二人用シャワー対応ホテルプラン
        /// <summary>
        /// 二人用シャワー対応ホテルプラン
        /// </summary>
        /// <returns>なし</returns>
        protected void Reservation_Click1(object sender, ImageClickEventArgs e)
        {
            // The guest count and category match case 1 of the featured loop in
            // ShowStayingPlanListEvent.
            string personNumber = "1";
            string planCategory = "3";

            // Reservation_Click redirects, so nothing after this call runs.
            Reservation_Click(personNumber, planCategory);
        }
        #endregion

        #region 通常料金の８８００円ホテルプラン
        /// <summary>
        /// 通常料金の８８００円ホテルプラン
        /// </summary>
        /// <returns>なし</returns>
        protected void Reservation_Click2(object sender, ImageClickEventArgs e)
        {
            // Matches case 2 of the featured loop: guest count 2, category "0".
            string personNumber = "2";
            string planCategory = "0";

            Reservation_Click(personNumber, planCategory);
        }
        #endregion

        #region ガールズプラン
        /// <summary>
        /// ガールズプラン
        /// </summary>
        /// <returns>なし</returns>
        protected void Reservation_Click3(object sender, ImageClickEventArgs e)
        {
            // Matches case 3 of the featured loop: guest count 3, category "4".
            string personNumber = "3";
            string planCategory = "4";

            Reservation_Click(personNumber, planCategory);
        }

        /// <summary>
        /// Reservation_Click
        /// </summary>
        /// <param name="personNumber">宿泊人数</param>
        /// <param name="planCategory">プランカテゴリー</param>
        protected void Reservation_Click(string personNumber, string planCategory)
        {
            // These session keys carry the choice to the calendar page. SS_RSV_PLAN_ID is not set
            // here, so any value left by an earlier Reserve_Click stays in session.
            Session.Add("SS_RSV_FACILITY_ID", m_facility_ID);
            Session.Add("SS_RSV_LODG_NUM", personNumber);
            Session.Add("SS_RSV_PLAN_CATEGORY", planCategory);
            // The date is the current time plus OZDate hours, formatted yyyy/MM/dd. Example: with
            // OZDate 3, a click at 22:00 stores the next day's date.
            Session.Add("SS_RSV_CAL_FIRST_DATE", System.DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));

            // Response.Redirect ends the request after this call.
            Response.Redirect(root_url + "Calendar/Rsvlist.aspx");
        }
        #endregion

        #region 限定プランに関与する予約ボタン
        /// <summary>
        /// imgReserve1_Click
        /// </summary>
        protected void Reserve_Click1(object sender, ImageClickEventArgs e)
        {
            // Each of the four buttons belongs to the limited list of the same guest count and
            // passes that count as a string.
            Reserve_Click(sender, "1");
        }

        /// <summary>
        /// imgReserve2_Click
        /// </summary>
        protected void Reserve_Click2(object sender, ImageClickEventArgs e)
        {
            Reserve_Click(sender, "2");
        }

        /// <summary>
        /// imgReserve3_Click
        /// </summary>
        protected void Reserve_Click3(object sender, ImageClickEventArgs e)
        {
            Reserve_Click(sender, "3");
        }

        /// <summary>
        /// imgReserve4_Click
        /// </summary>
        protected void Reserve_Click4(object sender, ImageClickEventArgs e)
        {
            Reserve_Click(sender, "4");
        }

        /// <summary>
        /// Reserve_Click
        /// </summary> 
        /// <param name="sender">押下された予約ボタン</param>
        /// <param name="personNumber">宿泊人数</param>
        private void Reserve_Click(object sender, string personNumber)
        {
            // The button's NamingContainer is the DataListItem row it sits in, so FindControl
            // finds that row's plan-ID label. The label suffix equals personNumber, for example
            // lblPlanId2 in the second list.
            DataListItem dli = (DataListItem)((ImageButton)sender).NamingContainer;
            string planId = ((Label)dli.FindControl("lblPlanId" + personNumber)).Text;
            // "5" is the limited-plan category queried for these lists in
            // ShowStayingPlanListEvent.
            string planCategory = "5";

            Session.Add("SS_RSV_FACILITY_ID", m_facility_ID);
            Session.Add("SS_RSV_LODG_NUM", personNumber);
            Session.Add("SS_RSV_PLAN_ID", planId);
            Session.Add("SS_RSV_PLAN_CATEGORY", planCategory);
            Session.Add("SS_RSV_CAL_FIRST_DATE", System.DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));

            Response.Redirect(root_url + "Calendar/Rsvlist.aspx");
        }
        #endregion

        #region 限定宿泊数　プランクリック
        /// <summary>
        /// dtlLodgSingle_ItemDataBound
        /// </summary>
        /// <returns>なし</returns> 
        private void dtlLodgSingle_ItemDataBound(object sender, DataListItemEventArgs e)
        {
            // Shows a guest range when minimum and maximum differ. Example: "1" and "2" become
            // "1～2" in the minimum label, while "2" and "2" stay "2".
            Label lblMin = (Label)e.Item.FindControl("lblLodgNum_Min1");
            Label lblMax = (Label)e.Item.FindControl("lblLodgNum_Max1");
            string strMin = lblMin.Text;
            string strMax = lblMax.Text;
            if (strMin.CompareTo(strMax) != 0)
                lblMin.Text = strMin + "～" + strMax;

            //--画像
            Image imgBtn = (Image)e.Item.FindControl("imgReserveOne");
            // Adds the htl_url prefix to the markup's relative image path.
            imgBtn.ImageUrl = htl_url + imgBtn.ImageUrl;

            HyperLink hylPlanName = (HyperLink)e.Item.FindControl("hylPlanNameSingle");
            string planCategory = "5";
            string planId = ((Label)e.Item.FindControl("lblPlanId1")).Text;
            // The detail link carries plan ID, facility ID, category 5 and PSN=1 for this
            // single-guest list.
            hylPlanName.NavigateUrl = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/PlanDetail.aspx?PID=" + planId + "&FID=" + m_facility_ID + "&CID=" + planCategory + "&PSN=1";
			
            Panel pnlSingle = (Panel)e.Item.FindControl("pnlSingle");
            // Hides the separator panel on the last row. This works because count holds this
            // list's row count while it binds.
            if (e.Item.ItemIndex == count - 1)
                pnlSingle.Visible = false;
        }

        /// <summary>
        /// dtlLodgScond_ItemDataBound
        /// </summary>
        /// <returns>なし</returns>
        private void dtlLodgScond_ItemDataBound(object sender, DataListItemEventArgs e)
        {
            // Same as dtlLodgSingle_ItemDataBound, but with suffix 2 controls and PSN=2.
            Label lblMin = (Label)e.Item.FindControl("lblLodgNum_Min2");
            Label lblMax = (Label)e.Item.FindControl("lblLodgNum_Max2");
            string strMin = lblMin.Text;
            string strMax = lblMax.Text;
            if (strMin.CompareTo(strMax) != 0)
                lblMin.Text = strMin + "～" + strMax;

            //--画像
            Image imgBtn = (Image)e.Item.FindControl("imgReserveScond");
            imgBtn.ImageUrl = htl_url + imgBtn.ImageUrl;
			
            HyperLink hylPlanName = (HyperLink)e.Item.FindControl("hylPlanNameScond"); 
            string planCategory = "5";
            string planId = ((Label)e.Item.FindControl("lblPlanId2")).Text;
            hylPlanName.NavigateUrl = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/PlanDetail.aspx?PID=" + planId + "&FID=" + m_facility_ID + "&CID=" + planCategory + "&PSN=2";

            Panel pnlScond = (Panel)e.Item.FindControl("pnlScond");
            if (e.Item.ItemIndex == count - 1)
                pnlScond.Visible = false;
        }

        /// <summary>
        /// dtlLodgThird_ItemDataBound
        /// </summary>
        /// <returns>なし</returns>
        private void dtlLodgThird_ItemDataBound(object sender, DataListItemEventArgs e)
        {
            // Same pattern, with suffix 3 controls and PSN=3.
            Label lblMin = (Label)e.Item.FindControl("lblLodgNum_Min3");
            Label lblMax = (Label)e.Item.FindControl("lblLodgNum_Max3");
            string strMin = lblMin.Text;
            string strMax = lblMax.Text;
            if (strMin.CompareTo(strMax) != 0)
                lblMin.Text = strMin + "～" + strMax;

            //--画像
            Image imgBtn = (Image)e.Item.FindControl("imgReserveThird");
            imgBtn.ImageUrl = htl_url + imgBtn.ImageUrl;

            HyperLink hylPlanName = (HyperLink)e.Item.FindControl("hylPlanNameThird");
            string planCategory = "5";
            string planId = ((Label)e.Item.FindControl("lblPlanId3")).Text;
            hylPlanName.NavigateUrl = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/PlanDetail.aspx?PID=" + planId + "&FID=" + m_facility_ID + "&CID=" + planCategory + "&PSN=3";

            Panel pnlThird = (Panel)e.Item.FindControl("pnlThird");
            if (e.Item.ItemIndex == count - 1)
                pnlThird.Visible = false;
            //--
        }

        /// <summary>
        /// dtlLodgFourth_ItemDataBound
        /// </summary>
        /// <returns>なし</returns>
        private void dtlLodgFourth_ItemDataBound(object sender, DataListItemEventArgs e)
        {
            // Same pattern, with suffix 4 controls and PSN=4.
            Label lblMin = (Label)e.Item.FindControl("lblLodgNum_Min4");
            Label lblMax = (Label)e.Item.FindControl("lblLodgNum_Max4");
            string strMin = lblMin.Text;
            string strMax = lblMax.Text;
            if (strMin.CompareTo(strMax) != 0)
                lblMin.Text = strMin + "～" + strMax;

            //--画像
            Image imgBtn = (Image)e.Item.FindControl("imgReserveFourth");
            imgBtn.ImageUrl = htl_url + imgBtn.ImageUrl;

            HyperLink hylPlanName = (HyperLink)e.Item.FindControl("hylPlanNameFourth");
            string planCategory = "5";
            string planId = ((Label)e.Item.FindControl("lblPlanId4")).Text;
            hylPlanName.NavigateUrl = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/PlanDetail.aspx?PID=" + planId + "&FID=" + m_facility_ID + "&CID=" + planCategory + "&PSN=4";

            Panel pnlFourth = (Panel)e.Item.FindControl("pnlFourth");
            if (e.Item.ItemIndex == count - 1)
                pnlFourth.Visible = false;
            //--
        }
        #endregion		

        #region 人数条件リンク生成方法
        /// <summary>
        /// dtlLodgNumList_ItemDataBound
        /// </summary>
        /// <returns>なし</returns>
        private void dtlLodgNumList_ItemDataBound(object sender, DataListItemEventArgs e)
        {
            HyperLink hylLonNum = (HyperLink)e.Item.FindControl("hlkLodgNum");
            // The markup's NavigateUrl holds only the bound value. It becomes a relative link
            // index.aspx?ACT=ACT&LODGNUM=<value>, which stays in the current facility folder and
            // is read by GetReSerachConditions.
            hylLonNum.NavigateUrl = "index.aspx?ACT=ACT&LODGNUM=" + hylLonNum.NavigateUrl;
        }
        #endregion

        #region 部屋クラスリンク生成方法
        /// <summary>
        /// 部屋クラスリンク生成方法
        /// </summary>
        /// <returns>なし</returns>
        private void dtlRoomClassList_ItemDataBound(object sender, DataListItemEventArgs e)
        {
            HyperLink hylLonNum = (HyperLink)e.Item.FindControl("hylRooClass");
            // Same scheme with ROOMCLASSID. Each link sets one condition, and the others come from
            // session.
            hylLonNum.NavigateUrl = "index.aspx?ACT=ACT&ROOMCLASSID=" + hylLonNum.NavigateUrl;
        }
        #endregion

        #region プランクラスリンク生成方法
        /// <summary>
        /// プランクラスリンク生成方法
        /// </summary>
        /// <returns>なし</returns>
        private void dtlPlanTypeList_ItemDataBound(object sender, DataListItemEventArgs e)
        {
            HyperLink hylLonNum = (HyperLink)e.Item.FindControl("hylPlanType");
            // Same scheme with PLANTYPEID.
            hylLonNum.NavigateUrl = "index.aspx?ACT=ACT&PLANTYPEID=" + hylLonNum.NavigateUrl;
        }
        #endregion

        #region 部屋タイプリンク生成方法
        /// <summary>
        /// 部屋タイプリンク生成方法
        /// </summary>
        /// <returns>なし</returns>
        private void dtlRoomTypeList_ItemDataBound(object sender, DataListItemEventArgs e)
        {
            HyperLink hylLonNum = (HyperLink)e.Item.FindControl("hylRoomType");
            // Same scheme with ROOMTYPEID.
            hylLonNum.NavigateUrl = "index.aspx?ACT=ACT&ROOMTYPEID=" + hylLonNum.NavigateUrl;
        }
        #endregion

        #region ヘッド情報用
        /// <summary>
        /// ヘッド情報設定処理
        /// </summary>
        /// <param name="nFacilityID">施設ＩＤ</param>
        private void HeadInfSet(int nFacilityID)
        {
            // If the facility or its area is not found, these defaults remain and the title is
            // built from empty strings and separators.
            int nAreaID = -1;
            string sFacilityName = "";
            string sPrefName = "";
            string sAreaName = "";

            DataTable dt = null;
            DataTable dtParam = null;

            Starts.Mitetor.TravelBusiness.Facility fact = new Starts.Mitetor.TravelBusiness.Facility();
            Starts.Mitetor.TravelBusiness.Area area = new Starts.Mitetor.TravelBusiness.Area();

            // 施設情報を取得
            dt = fact.GetDetail(nFacilityID);
            // Only the first row is read. The area lookup depends on N_AREA_ID from it.
            if (dt.Rows.Count > 0)
            {
                sFacilityName = Convert.ToString(dt.Rows[0]["S_FACILITY_NAME"]);
                nAreaID = Convert.ToInt32(dt.Rows[0]["N_AREA_ID"]);

                // エリアデータを取得
                dtParam = area.GetDetail(nAreaID);
                // With no area row, the prefecture and area names stay empty.
                if (dtParam.Rows.Count > 0)
                {
                    sPrefName = Convert.ToString(dtParam.Rows[0]["S_PREFECTURE_NAME"]);
                    sAreaName = Convert.ToString(dtParam.Rows[0]["S_AREA_NAME"]);
                }
            }

            // タイトル設定（施設名　都道府県　エリア）
            this.Title = sFacilityName + " " + sPrefName + " " + sAreaName + "【OZmallの憧れホテルステイ予約】";
            // Example: facility "A" in area "B" gives the keywords "A、B、予約".
            this.KeyWord  = sFacilityName + "、" + sAreaName +  "、予約";
            this.Description = "【8800円のホテルステイ予約】";
        }
        #endregion

        #region セッションクリア
        /// <summary>
        /// セッションクリア処理
        /// </summary>
        /// <returns>なし</returns>
        private void SessionClear()
        {
            // Removes the filter IDs and their name keys. SSFACILITYID is not removed here, and
            // GetReSerachConditions sets it again right after.
            Session.Remove("SS_LODGING_NUM");
            Session.Remove("SS_ROOMCLASS_ID");
            Session.Remove("SS_ROOMCLASS_NAME");

            Session.Remove("SS_PLANTYPE_ID");
            Session.Remove("SS_PLANTYPE_NAME");

            Session.Remove("SS_ROOMTYPE_ID");
            Session.Remove("SS_ROOMTYPE_NAME");

        }
        #endregion

        #region Webフォーム デザイナで生成されたコード
        /// <summary>
        /// InitializeComponent attaches the Load and ItemDataBound handlers. It must run before
        /// base.OnInit and before any binding, or Page_Load and the row handlers would never be
        /// called.
        /// </summary>
        override protected void OnInit(EventArgs e)
        {
            InitializeComponent();
            base.OnInit(e);
        }
		
        /// <summary>
        /// デザイナ サポートに必要なメソッドです。
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.dtlLodgNumList.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dtlLodgNumList_ItemDataBound);
            this.dtlRoomClassList.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dtlRoomClassList_ItemDataBound);
            this.dtlPlanTypeList.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dtlPlanTypeList_ItemDataBound);
            this.dtlRoomTypeList.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dtlRoomTypeList_ItemDataBound);
            //--限定数クリック   
            this.dtlLodgSingle.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dtlLodgSingle_ItemDataBound);
            this.dtlLodgScond.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dtlLodgScond_ItemDataBound);
            this.dtlLodgThird.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dtlLodgThird_ItemDataBound);
            this.dtlLodgFourth.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dtlLodgFourth_ItemDataBound);
            //--Load 			
            this.Load += new System.EventHandler(this.Page_Load);
        }
        #endregion

        #region キャッシュなしの状態にする
        /// <summary>
        /// キャッシュなしの状態にする
        /// </summary>
        /// <returns>なし</returns> 
        private void NoCache()
        {
            // Sets expiry in the past, Expires 0 and Cache-Control no-cache, so the browser
            // requests the page again instead of reusing a stored copy with older filter results.
            Response.Buffer = true;
            Response.ExpiresAbsolute = System.DateTime.Now.AddSeconds(-1);
            Response.Expires = 0;
            Response.CacheControl = "no-cache";
        }
        #endregion
	}
}
