/*
 * Builds the search-condition page for hotel stays from today through six days ahead. On the first
 * request it fills a featured-plan repeater, a four-column availability calendar, facility and
 * room-type check lists, and check-in, guest-count and price drop-downs. These come from
 * business-layer tables and a value file. The user leaves through a featured plan, a calendar cell
 * or the search button. Each of those three handlers fills the public string properties and then
 * calls Server.Transfer to LimitSrchRslt.aspx, so the result page runs in the same request while
 * this page instance is still the current handler. Session key SSHEADKIND is forced to "H" on
 * every request.
 */
namespace Starts.Mitetor.User.Hotel.GiriGiri
{
    using System;
    using System.Data;
    using System.Security.Policy;
    using System.Web;
    using System.Web.SessionState;
    using System.Web.UI;
    using System.Web.UI.WebControls;
    using System.Web.UI.HtmlControls;
    using System.Configuration;
    using Common = Starts.Mitetor.Common;
    using TravelBusiness;

    /// <summary>
    /// 限界ギリギリ：エリア・施設・部屋タイプ 検索条件画面
    /// </summary>
    public class LimitSrch : Page
    {
        #region コントロール
        protected System.Web.UI.WebControls.Label lbtLeadDispPrice; // 特別価格
        protected System.Web.UI.WebControls.Label lblLeadNormalPrice;   // 通常価格
        protected System.Web.UI.WebControls.Label lblLeadIntroduction;  // プラン名
        protected System.Web.UI.WebControls.Label lblLeadPercent;   // お得割引率
        /// <summary>
        /// The two DataLists hold per-item check boxes and hidden ID labels that the "all" toggles
        /// and the search handler look up by control ID; they keep their contents across postbacks
        /// through view state.
        /// </summary>
        protected System.Web.UI.WebControls.DataList dlSrchHotel;           // エリア・施設
        protected System.Web.UI.WebControls.DropDownList ddCheckInDate; // 宿泊日
        protected System.Web.UI.WebControls.DropDownList ddLodgingNum;  // 宿泊人数
        protected System.Web.UI.WebControls.DropDownList ddPrice;           // 金額
        protected System.Web.UI.WebControls.ImageButton imgSearch;          // 検索ボタン
        protected System.Web.UI.WebControls.ImageButton imbLeadSrch;    // Lead検索ボタン
        protected System.Web.UI.WebControls.LinkButton lbtLeadAreFacility;  // Lead エリア施設名
        protected System.Web.UI.WebControls.Repeater rpLeadPlan;    // Leadリピーター
        protected System.Web.UI.WebControls.Label lblDate;          // 日
        protected System.Web.UI.WebControls.Label lblDofW;     // 曜日
        protected System.Web.UI.WebControls.LinkButton lbtStock0;   // 在室状況 0
        protected System.Web.UI.WebControls.Label lblStock0;    // 在室状況 0
        protected System.Web.UI.WebControls.LinkButton lbtStock1;   // 在室状況 1
        protected System.Web.UI.WebControls.Label lblStock1;    // 在室状況 1
        protected System.Web.UI.WebControls.LinkButton lbtStock2;   // 在室状況 2
        protected System.Web.UI.WebControls.Label lblStock2;    // 在室状況 2
        protected System.Web.UI.WebControls.LinkButton lbtStock3;   // 在室状況 3
        protected System.Web.UI.WebControls.Label lblStock3;    // 在室状況 3
        protected System.Web.UI.HtmlControls.HtmlTableRow trGiriCalRow; // レコードの背景色設定用
        protected System.Web.UI.WebControls.DataList dlRoomType;            // 部屋タイプ
        protected System.Web.UI.WebControls.CheckBox cbFacilityAll;         // エリア・施設名全て
        protected System.Web.UI.WebControls.CheckBox cbAllRoomType;     // 部屋タイプ全て
        protected System.Web.UI.WebControls.Repeater rpGiriCal;             // リピーター
        protected System.Web.UI.WebControls.HyperLink hlCom;                // ホテル予約リンク
        #endregion
        #region プロパティ
        /// <summary>
        /// Backing fields for the properties handed to the result page. They start as null, and no
        /// handler sets all of them: GotoStockSearch never sets FacilityId, and a property a path
        /// skips reaches the result page as null.
        /// </summary>
        private string strCategoryId;          // カテゴリID 検索結果へ
        private string strCheckInFrom;         // チェックイン日 検索結果へ
        private string strLodgingNum;          // 宿泊人数 検索結果へ
        private string strMinPrice;            // 最低料金 検索結果へ
        private string strMaxPrice;            // 最高料金 検索結果へ
        private string strFacilityId;          // 施設ID(selected)  検索結果へ
        private string strAreaFacility;    // 地域名 施設名(selected) エリア・施設リストへ
        private string strRoomTypeId;          // 部屋タイプID(selected) 検索結果へ
        private string strRoomTypeName;    // 部屋タイプ名(selected) 検索条件リストへ


        /// <summary>
        /// カテゴリーIDの設定プロパティ
        /// </summary>
        public string CategoryId
        {
            get { return this.strCategoryId; }
            set { this.strCategoryId = value; }
        }
        /// <summary>
        /// チェックイン日の設定プロパティ
        /// </summary>
        public string CheckInFrom
        {
            get { return this.strCheckInFrom; }
            set { this.strCheckInFrom = value; }
        }
        /// <summary>
        /// 宿泊人数の設定プロパティ
        /// </summary>
        public string LodgingNum
        {
            get { return this.strLodgingNum; }
            set { this.strLodgingNum = value; }
        }
        /// <summary>
        /// 最低料金の設定プロパティ
        /// </summary>
        public string MinPrice
        {
            get { return this.strMinPrice; }
            set { this.strMinPrice = value; }
        }
        /// <summary>
        /// 最高料金の設定プロパティ
        /// </summary>
        public string MaxPrice
        {
            get { return this.strMaxPrice; }
            set { this.strMaxPrice = value; }
        }
        /// <summary>
        /// エリア施設名(Selected)の設定プロパティ
        /// </summary>
        public string AreaFacility
        {
            get { return this.strAreaFacility; }
            set { this.strAreaFacility = value; }
        }
        /// <summary>
        /// 施設ID(Selected)の設定プロパティ
        /// </summary>
        public string FacilityId
        {
            get { return this.strFacilityId; }
            set { this.strFacilityId = value; }
        }
        /// <summary>
        /// 部屋タイプID(Selected)の設定プロパティ
        /// </summary>
        public string RoomTypeId
        {
            get { return this.strRoomTypeId; }
            set { this.strRoomTypeId = value; }
        }
        /// <summary>
        /// 部屋タイプ名(Selected)の設定プロパティ
        /// </summary>
        public string RoomTypeName
        {
            get { return this.strRoomTypeName; }
            set { this.strRoomTypeName = value; }
        }
        #endregion

        #region 変数
        /// <summary>
        /// Shared by SetPersonNum and SetBasePrice; each sets psSec, psFile and psKey itself before
        /// every GetValFile call, so no leftover key from the other method matters.
        /// </summary>
        private Common.CommApi pcapiMessage = new Common.CommApi();
        /// <summary>
        /// Empty until the first-load branch of Page_Load maps it; postbacks leave it empty, which
        /// works only because its two readers run on first load alone.
        /// </summary>
        private string valPath = "";
        /// <summary>
        /// Section name passed as psSec when reading the value file.
        /// </summary>
        private string valSec = "LimitSrch";
        #endregion

        #region ページロード処理
        /// <summary>
        /// ページロード処理
        /// </summary>
        /// <param name="sender">Object</param>
        /// <param name="e">EventArgs</param>
        private void Page_Load(object sender, System.EventArgs e)
        {
            // ヘッダセッションにH:ホテルを設定
            if (Session["SSHEADKIND"] == null)
            {
                // HttpSessionState.Add replaces an existing key, so this works whether or not the
                // key is already there; it runs on postbacks too.
                Session.Add("SSHEADKIND", "H");     //session情報は共通で使用する為SessionPage()が呼べないので個別に対応する
            }
            else
            {
                // Rewrites the key only when another page left a different header kind in it.
                if (!Session["SSHEADKIND"].ToString().Equals("H"))
                {
                    Session.Add("SSHEADKIND", "H");     //session情報は共通で使用する為SessionPage()が呼べないので個別に対応する
                }
            }

            // All binding runs only on the first request; on postback the lists and repeaters come
            // back from view state with the user's checks and selections intact, and rebinding
            // here would wipe them before the click handlers read them.
            if (!this.IsPostBack)
            {
                //値ファイルパスの探索
                valPath = MapPath("../../Common/Value/ValHotel.val");

                // Order matters: valPath above must be set before SetPersonNum and SetBasePrice
                // read it, and SetCalendar colours rows only after its own DataBind.
                SetLeadPlan();          // Lead Plan をセットする
                SetCalendar();          // Calendar をセットする
                SetHotelList();         // ホテルリストをセットする
                SetCheckInList();       // チェックインリストをセットする
                SetPersonNum();         // 宿泊人数をセットする
                SetRoomType();          // 部屋タイプをセットする
                SetBasePrice();         // 金額をセットする
                SetComLink();           // ホテル予約リンクをセットする
            }
        }
        #endregion

        #region ホテル予約サイトへリンク
        /// <summary>
        /// ホテル予約サイトへのリンク設定
        /// </summary>
        private void SetComLink()
        {
            // Set on first load only; view state keeps the text and target on postbacks.
            hlCom.Text = "ホテル予約";
            hlCom.NavigateUrl = "http://www.hotel-reserve.example/hotel/";
        }
        #endregion

        #region 休日テーブルの取得
        /// <summary>
        /// 休日テーブルの取得
        /// </summary>
        /// <returns></returns>
        private DataTable GetHolidayTable()
        {
            //インスタンス生成
            TravelBusiness.Misc misc = new TravelBusiness.Misc();

            //今日から6日後までの休日テーブルを取得
            return misc.GetHolidayList(System.DateTime.Now, System.DateTime.Now.AddDays(6));
        }
        #endregion

        #region 休日判定
        /// <summary>
        /// 休日判定
        /// </summary>
        /// <param name="nowDate">日付</param>
        /// <param name="holidayTable">休日テーブル</param>
        /// <returns></returns>
        private bool IsHoliday(DateTime nowDate, DataTable holidayTable)
        {
            // Linear scan of the holiday rows; comparing the Date parts ignores the time of day,
            // and each D_HOLIDAY must hold a DateTime or the cast throws.
            for (int i = 0; i < holidayTable.Rows.Count; i++)
            {
                if (nowDate.Date == ((DateTime)holidayTable.Rows[i]["D_HOLIDAY"]).Date)
                {
                    // Stops at the first match; duplicate holiday rows change nothing.
                    return true;
                }
            }
            return false;
        }
        #endregion

        #region プラン情報設定
        /// <summary>
        /// プランを今日から1週間で検索する
        /// </summary>
        private void SetLeadPlan()
        {
            //プランインスタンス生成
            TravelBusiness.Plan plan = new Plan();

            // Same window as the calendar, facility list and check-in list: now through now plus
            // six days, seven calendar days in all.
            DataTable srchDateTbl = plan.GetGiriRecommendList(1, DateTime.Now, DateTime.Now.AddDays(6), 3);

            //出力テーブルの作成
            DataTable addTbl = new DataTable();
            // Every column is a string; the repeater template binds by these column names.
            addTbl.Columns.Add(new DataColumn("LEAD_IMAGE_URL", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("LEAD_AREA_FACILITY", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("FACILITY_NAME", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("FACILITY_ID", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("PLAN_DISP_PRICE", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("PLAN_NORMAL_PRICE", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("LEAD_INTRODUCTION", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("LEAD_PERCENT", System.Type.GetType("System.String")));

            //出力テーブルにセットする
            DataRow setRow;
            int facilityId;             //  施設ID
            int planId;                 //  プランID
            double lodgingMin; // 限界ギリギリ
            double dispPrice; // 特別価格
            double normalPrice; // 通常価格
            for (int i = 0; i < srchDateTbl.Rows.Count; i++)
            {
                //設定Rowの作成
                setRow = addTbl.NewRow();

                facilityId = Common.User.Utility.ToInt(srchDateTbl.Rows[i]["N_FACILITY_ID"]);  //  施設ID
                // Both IDs feed a zero-padded image path, e.g. facility 12 and plan 345 give
                // /Hotel/0012/images/plan_00345.jpg.
                planId = Common.User.Utility.ToInt(srchDateTbl.Rows[i]["N_PLAN_ID"]);          //  プランID

                // プラン写真
                setRow["LEAD_IMAGE_URL"] = string.Format("/Hotel/{0:0000}/images/plan_{1:00000}.jpg", facilityId, planId);

                // Raw facility ID kept as text for the item template, beside the display name.
                setRow["FACILITY_ID"] = Common.User.Utility.ToStr(srchDateTbl.Rows[i]["N_FACILITY_ID"]);
                setRow["FACILITY_NAME"] = Common.User.Utility.ToStr(srchDateTbl.Rows[i]["S_FACILITY_NAME"]);
                // Area name in brackets before the facility name, e.g. area A and facility B give
                // "[A]B".
                setRow["LEAD_AREA_FACILITY"] = "[" + Common.User.Utility.ToStr(srchDateTbl.Rows[i]["S_AREA_NAME"]) + "]" + Common.User.Utility.ToStr(srchDateTbl.Rows[i]["S_FACILITY_NAME"]);
                setRow["PLAN_NORMAL_PRICE"] = Common.User.Utility.ToStr(srchDateTbl.Rows[i]["N_NORMAL_PRICE"]);
                setRow["PLAN_DISP_PRICE"] = Common.User.Utility.ToStr(srchDateTbl.Rows[i]["N_DISP_PRICE"]);
                setRow["LEAD_INTRODUCTION"] = Common.User.Utility.ToStr(srchDateTbl.Rows[i]["S_PLAN_NAME"]);
                // Double.Parse needs numeric text in all three columns; an empty or non-numeric
                // value throws and the whole page load fails.
                lodgingMin = System.Double.Parse(Common.User.Utility.ToStr(srchDateTbl.Rows[i]["N_LODGING_MIN"]));
                dispPrice = System.Double.Parse(Common.User.Utility.ToStr(srchDateTbl.Rows[i]["N_DISP_PRICE"]));
                normalPrice = System.Double.Parse(Common.User.Utility.ToStr(srchDateTbl.Rows[i]["N_NORMAL_PRICE"]));
                // Savings percentage against the minimum-stay total: lodgingMin 2, dispPrice 4000,
                // normalPrice 10000 gives 2*4000/10000 = 0.8, times 100 is 80, and 100 minus 80 is
                // "20". The int cast truncates, so 0.834 becomes 83 and the result 17.
                setRow["LEAD_PERCENT"] = ((100 - (int)((lodgingMin * dispPrice / normalPrice) * 100)).ToString());

                //設定Rowの追加
                addTbl.Rows.Add(setRow);
            }

            //Leadに表示するプラン設定
            rpLeadPlan.DataSource = addTbl;
            // With no rows from the plan query, the repeater binds empty and no featured plan
            // shows.
            rpLeadPlan.DataBind();

        }
        #endregion

        #region 空室カレンダー設定
        /// <summary>
        /// 空室カレンダーの設定
        /// </summary>
        private void SetCalendar()
        {
            //在庫インスタンス生成
            TravelBusiness.Stock stock = new Stock();
            // One row per date in the window; each row carries four state columns.
            DataTable giriStockTbl = stock.GetGiriStockList(1, System.DateTime.Now, System.DateTime.Now.AddDays(6));

            //出力テーブルの作成
            DataTable addTbl = new DataTable();
            // CHECK_IN_FROM keeps the date as yyyy/MM/dd because the colouring loop and
            // GotoStockSearch parse it back from label lblCheckInFrom.
            addTbl.Columns.Add(new DataColumn("CHECK_IN_DATE", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("CHECK_IN_FROM", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("DAY_OF_WEEK", System.Type.GetType("System.String")));
            // Three Boolean visibility flags per state column 0 to 3: link, plain text and
            // not-available marker.
            for (int i = 0; i < 4; i++)
            {
                addTbl.Columns.Add(new DataColumn("VISIBLE_LINK_STOCK_" + i.ToString(), System.Type.GetType("System.Boolean")));
                addTbl.Columns.Add(new DataColumn("VISIBLE_TEXT_STOCK_" + i.ToString(), System.Type.GetType("System.Boolean")));
                addTbl.Columns.Add(new DataColumn("VISIBLE_NON_STOCK_" + i.ToString(), System.Type.GetType("System.Boolean")));
            }

            //出力テーブルにセットする
            DateTime dtWork; // 日付
            DataRow setRow;
            string strWork;
            for (int i = 0; i < giriStockTbl.Rows.Count; i++)
            {
                //設定Rowの作成
                setRow = addTbl.NewRow();

                // 日付
                dtWork = (DateTime)giriStockTbl.Rows[i]["D_DATE"];
                // Display date without padding, e.g. 3月5日.
                setRow["CHECK_IN_DATE"] = dtWork.Month + "月" + dtWork.Day + "日";
                setRow["CHECK_IN_FROM"] = dtWork.ToString("yyyy/MM/dd");

                // 曜日
                setRow["DAY_OF_WEEK"] = Common.User.Utility.getWeekDayNameS(dtWork.DayOfWeek.ToString());

                // 在室状況 0～3
                for (int j = 0; j < 4; j++)
                {
                    // Column j maps to S_STATE1, S_STATE2, S_STATE3, and S_STATEOVER4 for j = 3.
                    switch (j)
                    {
                        case 0:
                            strWork = Common.User.Utility.ToStr(giriStockTbl.Rows[i]["S_STATE1"]);
                            break;
                        case 1:
                            strWork = Common.User.Utility.ToStr(giriStockTbl.Rows[i]["S_STATE2"]);
                            break;
                        case 2:
                            strWork = Common.User.Utility.ToStr(giriStockTbl.Rows[i]["S_STATE3"]);
                            break;
                        default:
                            strWork = Common.User.Utility.ToStr(giriStockTbl.Rows[i]["S_STATEOVER4"]);
                            break;
                    }

                    // Each of the four known markers sets one flag true and two false. Any other
                    // value leaves all three flags of that column at DBNull.
                    if (strWork.Equals("○"))
                    {
                        setRow["VISIBLE_LINK_STOCK_" + j.ToString()] = true;
                        setRow["VISIBLE_TEXT_STOCK_" + j.ToString()] = false;
                        setRow["VISIBLE_NON_STOCK_" + j.ToString()] = false;
                    }
                    else if (strWork.Equals("×"))
                    {
                        // "×" shows only the not-available marker.
                        setRow["VISIBLE_NON_STOCK_" + j.ToString()] = true;
                        setRow["VISIBLE_LINK_STOCK_" + j.ToString()] = false;
                        setRow["VISIBLE_TEXT_STOCK_" + j.ToString()] = false;
                    }
                    else if (strWork.Equals("－"))
                    {
                        // "－" gets the same flags as "×".
                        setRow["VISIBLE_TEXT_STOCK_" + j.ToString()] = false;
                        setRow["VISIBLE_NON_STOCK_" + j.ToString()] = true;
                        setRow["VISIBLE_LINK_STOCK_" + j.ToString()] = false;
                    }
                    else if (strWork.Equals("終了"))
                    {
                        // "終了" shows only the plain text.
                        setRow["VISIBLE_TEXT_STOCK_" + j.ToString()] = true;
                        setRow["VISIBLE_NON_STOCK_" + j.ToString()] = false;
                        setRow["VISIBLE_LINK_STOCK_" + j.ToString()] = false;
                    }
                }

                //設定Rowの追加
                addTbl.Rows.Add(setRow);
            }
            //カレンダーに表示する在庫設定
            rpGiriCal.DataSource = addTbl;
            // Binding must come before the colouring loop, which walks the RepeaterItems that
            // DataBind creates.
            rpGiriCal.DataBind();

            // Fetched once and reused for every calendar row.
            DataTable holidayTable;
            //休日テーブルの取得
            holidayTable = GetHolidayTable();

            System.DateTime holidayChkDate;
            //リピータの各行に対して背景色を設定する
            for (int i = 0; i < rpGiriCal.Items.Count; i++)
            {
                // Reads the date back from the bound label; Parse relies on the yyyy/MM/dd text
                // written above. Each row first gets the default colour.
                holidayChkDate = System.DateTime.Parse(((Label)rpGiriCal.Items[i].FindControl("lblCheckInFrom")).Text);
                ((HtmlTableRow)rpGiriCal.Items[i].FindControl("trGiriCalRow")).Attributes["bgColor"] = "#faf0e6";
                // Weekday indexes 0 and 6 from getWeekDayNameInt get their own colours; other days
                // keep the default.
                if (Common.User.Utility.getWeekDayNameInt(holidayChkDate.DayOfWeek.ToString()) == 0)
                {
                    ((HtmlTableRow)rpGiriCal.Items[i].FindControl("trGiriCalRow")).Attributes["bgColor"] = "#feaea4";
                }
                else if (Common.User.Utility.getWeekDayNameInt(holidayChkDate.DayOfWeek.ToString()) == 6)
                {
                    ((HtmlTableRow)rpGiriCal.Items[i].FindControl("trGiriCalRow")).Attributes["bgColor"] = "#99bcfb";
                }
                // Checked last, so a holiday overrides the default and the index 6 colour, and
                // uses the same colour as index 0.
                if (IsHoliday(holidayChkDate, holidayTable))
                {
                    ((HtmlTableRow)rpGiriCal.Items[i].FindControl("trGiriCalRow")).Attributes["bgColor"] = "#feaea4";
                }

            }
        }
        #endregion

        #region ホテルリスト設定
        /// <summary>
        /// 地方・施設分類リストの設定
        /// </summary>
        private void SetHotelList()
        {
            //施設インスタンス生成
            TravelBusiness.Facility facility = new Facility();

            //施設リストの取得
            DataTable setFacilityTbl = facility.GetListByGiri(1, System.DateTime.Now, System.DateTime.Now.AddDays(6));

            //出力テーブルの作成
            DataTable addTbl = new DataTable();
            // AREA_FACILITY_NAME becomes the check box text, FACILITY_ID the hidden label the
            // search handler reads.
            addTbl.Columns.Add(new DataColumn("AREA_FACILITY_NAME", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("FACILITY_ID", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("FACILITY_NAME", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("AREA_ID", System.Type.GetType("System.String")));

            //出力テーブルにセットする
            DataRow setRow;
            // Only facilities returned for the seven-day window appear; an empty result leaves the
            // list empty.
            for (int i = 0; i < setFacilityTbl.Rows.Count; i++)
            {
                //設定Rowの作成
                setRow = addTbl.NewRow();
                // Same "[area]facility" label format as the featured plans; imgSearch_Click joins
                // these texts with "／".
                setRow["AREA_FACILITY_NAME"] = "[" + Common.User.Utility.ToStr(setFacilityTbl.Rows[i]["S_AREA_NAME"]) + "]" + Common.User.Utility.ToStr(setFacilityTbl.Rows[i]["S_FACILITY_NAME"]);
                setRow["FACILITY_ID"] = Common.User.Utility.ToStr(setFacilityTbl.Rows[i]["N_FACILITY_ID"]);
                setRow["FACILITY_NAME"] = Common.User.Utility.ToStr(setFacilityTbl.Rows[i]["S_FACILITY_NAME"]);
                setRow["AREA_ID"] = Common.User.Utility.ToStr(setFacilityTbl.Rows[i]["N_AREA_ID"]);
                //設定Rowの追加
                addTbl.Rows.Add(setRow);
            }

            //エリア施設名に施設リストの設定
            dlSrchHotel.DataSource = addTbl;
            // dlSrchHotel items are read later through cbAreaFacilityName and lblFacilityId.
            dlSrchHotel.DataBind();
        }
        #endregion

        #region チェックインリスト設定
        /// <summary>
        /// チェックインリストの設定
        /// </summary>
        private void SetCheckInList()
        {
            //出力テーブルの作成
            DataTable addTbl = new DataTable();
            // TEXT is shown and VALUE is posted back as ddCheckInDate.SelectedValue.
            addTbl.Columns.Add(new DataColumn("CHECK_IN_TEXT", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("CHECK_IN_VALUE", System.Type.GetType("System.String")));

            //全日程の設定
            DataRow setRow;
            // A leading "all dates" row whose value differs from the plain dates below.
            setRow = addTbl.NewRow();
            setRow["CHECK_IN_TEXT"] = "全日程";
            // Int plus string concatenates, giving "-1,yyyy/MM/dd" with today's date;
            // GotoFacilitySearch builds CheckInFrom in the same format.
            setRow["CHECK_IN_VALUE"] = -1 + "," + System.DateTime.Now.ToString("yyyy/MM/dd");
            addTbl.Rows.Add(setRow);

            // Runs from today's midnight while the difference to today plus six days is at least
            // zero, so it adds seven rows, today included.
            for (DateTime Cnt = System.DateTime.Now.Date; (System.DateTime.Now.Date.AddDays(6) - Cnt).Days >= 0; Cnt = Cnt.AddDays(1))
            {
                //設定Rowの作成
                setRow = addTbl.NewRow();
                // "D" is the current culture's long date pattern, while the value stays
                // yyyy/MM/dd.
                setRow["CHECK_IN_TEXT"] = Cnt.ToString("D");
                setRow["CHECK_IN_VALUE"] = Cnt.ToString("yyyy/MM/dd");
                //設定Rowの追加
                addTbl.Rows.Add(setRow);
            }

            //チェックインリストの設定
            ddCheckInDate.DataSource = addTbl;
            ddCheckInDate.DataBind();
            // The "all dates" row is preselected.
            ddCheckInDate.SelectedIndex = 0;
        }
        #endregion

        #region 宿泊人数リスト設定
        /// <summary>
        /// 宿泊人数リストの設定
        /// </summary>
        private void SetPersonNum()
        {
            //Text値の取得
            pcapiMessage.psSec = valSec;
            // Section, file and key together pick one entry from the value file.
            pcapiMessage.psFile = valPath;
            pcapiMessage.psKey = "Val_LimitSrch_PersonText";
            // Comma-separated display texts for the guest-count list.
            string wLodgingText = pcapiMessage.GetValFile();

            //VALUE値の取得
            pcapiMessage.psKey = "Val_LimitSrch_PersonValue";
            string wLodgingValue = pcapiMessage.GetValFile();

            //分割
            string[] text = wLodgingText.Split(',');
            // Values split on commas and paired with texts by position.
            string[] value = wLodgingValue.Split(',');

            //人数リスト用テーブルの作成
            DataTable addTbl = new DataTable();
            addTbl.Columns.Add(new DataColumn("PERSON_VALUE", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("PERSON_TEXT", System.Type.GetType("System.String")));

            //取得した値を人数用テーブルにセットする
            DataRow setRow;
            // Loops over the text count, so the value entry needs at least as many items or
            // value[i] throws IndexOutOfRangeException; extra values are ignored.
            for (int i = 0; i < text.Length; i++)
            {
                //設定Rowの作成
                setRow = addTbl.NewRow();
                setRow["PERSON_VALUE"] = value[i];
                setRow["PERSON_TEXT"] = text[i];
                //設定Rowの追加
                addTbl.Rows.Add(setRow);
            }

            ddLodgingNum.DataSource = addTbl;
            ddLodgingNum.DataBind();
            // The first pair is preselected.
            ddLodgingNum.SelectedIndex = 0;

        }
        #endregion

        #region 部屋タイプ設定
        /// <summary>
        /// 部屋タイプの設定
        /// </summary>
        private void SetRoomType()
        {
            //プランインスタンス生成
            TravelBusiness.Plan plan = new Plan();

            //部屋タイプテーブルの取得
            DataTable roomTypeTbl = plan.GetGiriRoomTypeList();

            //出力テーブルの作成
            DataTable addTbl = new DataTable();
            // TEXT becomes the check box label and VALUE the hidden ID label.
            addTbl.Columns.Add(new DataColumn("ROOM_TYPE_TEXT", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("ROOM_TYPE_VALUE", System.Type.GetType("System.String")));

            //部屋タイプテーブル登録
            DataRow setRow; // 設定Row
            // One row per room type; none returned gives an empty list.
            for (int i = 0; i < roomTypeTbl.Rows.Count; i++)
            {
                //設定Rowの作成
                setRow = addTbl.NewRow();
                // S_ROOM_TYPE_NAME is shown and N_ROOM_TYPE_ID is read back through lblRoomType at
                // search time.
                setRow["ROOM_TYPE_TEXT"] = Common.User.Utility.ToStr(roomTypeTbl.Rows[i]["S_ROOM_TYPE_NAME"]);
                setRow["ROOM_TYPE_VALUE"] = Common.User.Utility.ToStr(roomTypeTbl.Rows[i]["N_ROOM_TYPE_ID"]);
                //設定Rowの追加
                addTbl.Rows.Add(setRow);
            }

            dlRoomType.DataSource = addTbl;
            // dlRoomType items are read later through cbRoomType and lblRoomType.
            dlRoomType.DataBind();
        }
        #endregion

        #region 価格範囲設定
        /// <summary>
        /// 価格範囲の設定
        /// </summary>
        private void SetBasePrice()
        {
            //Text値の取得
            pcapiMessage.psSec = valSec;
            // Same section and file as the guest counts, with different keys.
            pcapiMessage.psFile = valPath;
            pcapiMessage.psKey = "Val_LimitSrch_MoneyText";
            // Display texts here are separated by "^", not by commas.
            string wPriceText = pcapiMessage.GetValFile();

            //VALUE値の取得
            pcapiMessage.psKey = "Val_LimitSrch_MoneyValue";
            string wPriceValue = pcapiMessage.GetValFile();

            //分割
            string[] text = wPriceText.Split('^');
            // Values are comma-separated pairs whose min and max are joined by "^".
            string[] value = wPriceValue.Split(',');

            //価格一覧用テーブルの作成
            DataTable addTbl = new DataTable();
            addTbl.Columns.Add(new DataColumn("PLAN_BASE_PRICE_TEXT", System.Type.GetType("System.String")));
            addTbl.Columns.Add(new DataColumn("PLAN_BASE_PRICE_VALUE", System.Type.GetType("System.String")));

            // Turns each pair into "min,max", e.g. "0^5000,5000^10000" splits into "0^5000" and
            // "5000^10000", which become "0,5000" and "5000,10000"; imgSearch_Click splits them on
            // the comma.
            for (int i = 0; i < value.Length; i++)
            {
                value[i] = value[i].Replace("^", ",");
            }

            //取得した値を価格一覧用テーブルにセットする
            DataRow setRow;
            // Loops over the text count, so the value list needs at least as many entries or
            // value[i] throws.
            for (int i = 0; i < text.Length; i++)
            {
                //設定Rowの作成
                setRow = addTbl.NewRow();
                setRow["PLAN_BASE_PRICE_TEXT"] = text[i];
                setRow["PLAN_BASE_PRICE_VALUE"] = value[i];
                //設定Rowの追加
                addTbl.Rows.Add(setRow);
            }

            //金額リスト
            ddPrice.DataSource = addTbl;
            ddPrice.DataBind();
            // The first price range is preselected.
            ddPrice.SelectedIndex = 0;
        }
        #endregion


        #region Web フォーム デザイナで生成されたコード
        /// <summary>
        /// Wiring runs in Init, before Load and before postback events are raised, so the handlers
        /// are attached in time for every request.
        /// </summary>
        override protected void OnInit(EventArgs e)
        {
            // Attaches the handlers first; base.OnInit then raises the Init event.
            InitializeComponent();
            base.OnInit(e);
        }

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            //リピータのイベントを登録する
            // Lead プラン詳細へ
            this.rpLeadPlan.ItemCommand += new RepeaterCommandEventHandler(GotoFacilitySearch);
            // 空室カレンダーイベント
            this.rpGiriCal.ItemCommand += new RepeaterCommandEventHandler(GotoStockSearch);
            // 検索
            this.imgSearch.Click += new ImageClickEventHandler(imgSearch_Click);

            this.Load += new System.EventHandler(this.Page_Load);
        }
        #endregion

        #region エリア施設名 全て クリックイベント
        /// <summary>
        /// エリア施設名 全て クリックイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Check_AreaFacilityAll(Object sender, System.EventArgs e)
        {
            // Takes the state of the check box that raised the event; sender must be a CheckBox or
            // the cast throws.
            bool wCheck = true;

            if (((CheckBox)sender).Checked)
            {
                wCheck = true;
            }
            else
            {
                wCheck = false;
            }

            // Copies that state to every facility check box, overwriting any individual choices.
            for (int i = 0; i < dlSrchHotel.Items.Count; i++)
            {
                ((CheckBox)dlSrchHotel.Items[i].FindControl("cbAreaFacilityName")).Checked = wCheck;
            }
        }

        #endregion

        #region 部屋タイプ 全て クリックイベント
        /// <summary>
        /// 部屋タイプ 全て クリックイベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        public void Click_RoomTypeAll(Object sender, System.EventArgs e)
        {
            // Same pattern as the facility toggle, for room types.
            bool wCheck = true;

            if (((CheckBox)sender).Checked)
            {
                wCheck = true;
            }
            else
            {
                wCheck = false;
            }

            // Copies that state to every room-type check box.
            for (int i = 0; i < dlRoomType.Items.Count; i++)
            {
                ((CheckBox)dlRoomType.Items[i].FindControl("cbRoomType")).Checked = wCheck;
            }
        }

        #endregion

        #region Lead 施設詳細へリンクする
        /// <summary>
        /// Leadから施設詳細へリンクする
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="e">RepeaterCommandEventArgs</param>
        public void GotoFacilitySearch(Object sender, RepeaterCommandEventArgs e)
        {
            // 施設ID
            FacilityId = ((Label)e.Item.FindControl("lblGFacilityId")).Text;
            // 施設名
            AreaFacility = ((LinkButton)e.Item.FindControl("lbtLeadAreFacility")).Text;
            // チェックイン日
            CheckInFrom = -1 + "," + System.DateTime.Now.ToString("yyyy/MM/dd");
            // 最高料金
            MaxPrice = "-1";
            // 最低料金
            MinPrice = "-1";


            // LimitSrchRslt.aspxへ
            Server.Transfer(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_GIRI"] + "LimitSrchRslt.aspx");
        }
        #endregion

        #region 空室カレンダー 宿泊プラン一覧画面へリンクする
        /// <summary>
        /// 空室カレンダーから宿泊プラン一覧画面へリンクする
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="e">RepeaterCommandEventArgs</param>
        public void GotoStockSearch(Object sender, RepeaterCommandEventArgs e)
        {
            // チェックイン日
            CheckInFrom = ((Label)e.Item.FindControl("lblCheckInFrom")).Text;
            // 宿泊人数
            string wLodgingNum = ((LinkButton)e.CommandSource).Text;
            // The number of guests comes from the first character of the clicked link's text. Text
            // not starting with 1 to 4 leaves LodgingNum unassigned.
            if (wLodgingNum.StartsWith("1"))
            {
                LodgingNum = "1";
            }
            else if (wLodgingNum.StartsWith("2"))
            {
                LodgingNum = "2";
            }
            else if (wLodgingNum.StartsWith("3"))
            {
                LodgingNum = "3";
            }
            else if (wLodgingNum.StartsWith("4"))
            {
                LodgingNum = "4";
            }
            // 地域施設名
            AreaFacility = "全ホテル";
            // 最高料金
            MaxPrice = "-1";
            // 最低料金
            MinPrice = "-1";
            // LimitSrchRslt.aspxへ
            Server.Transfer(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_GIRI"] + "LimitSrchRslt.aspx");
        }
        #endregion

        #region 検索ボタンをクリックするとLimitSrchRslt.aspxへ
        /// <summary>
        /// 検索ボタンをクリックするとLimitSrchRslt.aspxへ
        /// </summary>
        /// <param name="sender">Object</param>
        /// <param name="e">ImageClickEventArgs</param>
        private void imgSearch_Click(Object sender, System.Web.UI.ImageClickEventArgs e)
        {
            // エリア施設名(tag表示 戻るボタン用)、施設ID
            string setFacilityId = "";  // 施設ID
            // Build "／"-joined labels and ","-joined IDs from the checked facilities.
            string setAreaFacility = "";    // 地域施設名

            // True until the first checked item, so separators appear only between items.
            bool iFlag = true;

            // When "all" is checked, the individual boxes are ignored and FacilityId is left
            // unassigned.
            if (cbFacilityAll.Checked)
            {
                // エリア施設名全てが checkedされていたらエリア施設名に”全ホテル”を設定
                AreaFacility = "全ホテル";
            }
            else
            {
                //エリア施設名にチェックが入っているものを　"／"区切りで設定
                //施設IDにチェックが入っているものを	","区切りで設定
                for (int i = 0; i < dlSrchHotel.Items.Count; i++)
                {
                    // Example: checking the items with IDs 3 and 7 gives FacilityId "3,7" and
                    // AreaFacility "[A]X／[B]Y".
                    if (((CheckBox)dlSrchHotel.Items[i].FindControl("cbAreaFacilityName")).Checked)
                    {
                        if (iFlag)
                        {
                            //1件目
                            setAreaFacility = ((CheckBox)dlSrchHotel.Items[i].FindControl("cbAreaFacilityName")).Text;
                            setFacilityId = ((Label)dlSrchHotel.Items[i].FindControl("lblFacilityId")).Text;
                            iFlag = false;
                        }
                        else
                        {
                            //2件目以降
                            setAreaFacility = setAreaFacility + "／" + ((CheckBox)dlSrchHotel.Items[i].FindControl("cbAreaFacilityName")).Text;
                            setFacilityId = setFacilityId + "," + ((Label)dlSrchHotel.Items[i].FindControl("lblFacilityId")).Text;
                        }
                    }

                }
                // With nothing checked, both properties get empty strings, not null.
                FacilityId = setFacilityId;
                AreaFacility = setAreaFacility;
            }

            string setRoomTypeId = "";  // 部屋タイプID
            string setRoomTypeName = "";    // 部屋タイプ

            // Reset so the room-type join starts fresh.
            iFlag = true;
            // Room-type properties are assigned only in the else branch below.
            if (cbAllRoomType.Checked)
            {
            }
            else
            {
                //部屋タイプ名にチェックが入っているものを　"／"区切りで設定
                //部屋タイプIDにチェックが入っているものを	","区切りで設定
                for (int i = 0; i < dlRoomType.Items.Count; i++)
                {
                    // Same join rule as facilities: names with "／", IDs from lblRoomType with ",".
                    if (((CheckBox)dlRoomType.Items[i].FindControl("cbRoomType")).Checked)
                    {
                        if (iFlag)
                        {
                            //1件目
                            setRoomTypeName = ((CheckBox)dlRoomType.Items[i].FindControl("cbRoomType")).Text;
                            setRoomTypeId = ((Label)dlRoomType.Items[i].FindControl("lblRoomType")).Text;
                            iFlag = false;
                        }
                        else
                        {
                            //2件目以降
                            setRoomTypeName = setRoomTypeName + "／" + ((CheckBox)dlRoomType.Items[i].FindControl("cbRoomType")).Text;
                            setRoomTypeId = setRoomTypeId + "," + ((Label)dlRoomType.Items[i].FindControl("lblRoomType")).Text;
                        }
                    }

                }
                // No room type checked gives empty strings.
                RoomTypeName = setRoomTypeName;
                RoomTypeId = setRoomTypeId;
            }

            // チェックイン日
            CheckInFrom = ddCheckInDate.SelectedValue;

            // 宿泊人数
            LodgingNum = ddLodgingNum.SelectedValue;

            // Value holds "min,max" from SetBasePrice; a value without a comma makes value[1]
            // throw IndexOutOfRangeException.
            string[] value = ddPrice.SelectedValue.Split(',');

            // 最低料金
            MinPrice = value[0];

            // 最高料金
            MaxPrice = value[1];

            // LimitSrchRslt.aspxへ
            Server.Transfer(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_GIRI"] + "LimitSrchRslt.aspx");
        }
        #endregion

    }
}
