/*
 * Shows the options already booked for each check-in date, plus any birthday present that applies,
 * and lets the user change quantities, time slots and question answers. It is reached only through
 * Server.Transfer from OptionChgFirst. Page_Load copies that page's booking into _arg, and
 * ExecBind turns it into two DataTables bound to dlOptionFirst and dlBirthFirst, whose
 * ItemDataBound handlers build each option's controls and restore earlier choices. The booking is
 * serialized into hdnFormReserve so that, on postback, btNext_Click can rebuild _arg, read the
 * controls back through setOptionSelect and setBirthSelect, and transfer to OptionChgConf when no
 * required input is missing.
 */
using System;
using System.Data;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.Common.User;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.Reserve
{
    /// <summary>
    /// オプション選択画面
    /// </summary>
    public class OptionChgSecond : System.Web.UI.Page
    {
        /// <summary>
        /// 予約情報
        /// </summary>
        public FormReserve _arg = new FormReserve();

        /// <summary>
        /// 予約No
        /// </summary>
        public string _reserveno = "";

        /// <summary>
        /// Server controls declared in markup. The list handlers and the read-back methods find the
        /// nested controls of each item by ID.
        /// </summary>
        protected System.Web.UI.WebControls.Button btNext;
        protected System.Web.UI.WebControls.DataList dlBirthFirst;
        protected System.Web.UI.WebControls.DataList dlOptionFirst;
        /// <summary>
        /// Holds the serialized booking between requests, because _arg is a plain field and is
        /// recreated empty on every request.
        /// </summary>
        protected System.Web.UI.WebControls.Label hdnFormReserve;
        protected System.Web.UI.WebControls.Label lblFacilityName;
        protected System.Web.UI.WebControls.Panel pnBirthdayTitle;
        /// <summary>
        /// Carries the reservation number across postbacks; btNext_Click copies it into _reserveno
        /// before the transfer.
        /// </summary>
        protected System.Web.UI.WebControls.Label hdnReserveNo;
        /// <summary>
        /// Carries the time limit received from OptionChgFirst, so strLimitTime can be refilled on
        /// postback.
        /// </summary>
        protected System.Web.UI.WebControls.Label hdnLimitTime;
        protected System.Web.UI.WebControls.HyperLink hlCom;

        /// <summary>
        /// Backing value for limitTime. It is set only just before a Server.Transfer, so the next
        /// page sees it through limitTime.
        /// </summary>
        private string strLimitTime;

        /// <summary>
        /// 制限時間
        /// </summary>
        public string limitTime
        {
            // Read-only. It returns null until Page_Load or btNext_Click sets strLimitTime.
            get
            {
                // Exposes the time limit to whatever page reads this one as Context.Handler after
                // a transfer.
                return strLimitTime;
            }
        }

        #region Web フォーム デザイナで生成されたコード

        /// <summary>
        /// 初期化
        /// </summary>
        protected override void OnInit(EventArgs e)
        {
            //
            // この呼び出しは、Web フォーム デザイナで必要です。
            //
            InitializeComponent();
            // The handlers are wired in InitializeComponent before base.OnInit runs, so Page_Load
            // is already attached when the Load event fires.
            base.OnInit(e);
        }

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.dlOptionFirst.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.OutDataBound);
            this.dlBirthFirst.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(InDataBoundBirth);
            this.btNext.Click += new System.EventHandler(this.btNext_Click);
            this.Load += new System.EventHandler(this.Page_Load);

        }
        #endregion

        /// <summary>
        /// ページ読込イベント</summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        /// <remarks>
        /// 予約情報取得
        /// </remarks>
        private void Page_Load(object sender, System.EventArgs e)
        {
            // セッション確認
            // 施設検索一覧の「TOPへ」ボタンから遷移時する場合
            if (Session["SSHEADKIND"] == null)
            {
                // Response.Redirect with one argument ends the current response, so nothing after
                // this runs when the session value is missing.
                Response.Redirect("http://www.travel-site.example/");
            }

            // The first request builds everything from the previous page. On postback the
            // DataLists are rebuilt from view state, and only btNext_Click reads them.
            if (this.IsPostBack == false)
            {
                // Context.Handler is the OptionChgFirst instance only when this page was reached
                // by Server.Transfer from it. Any other way in leads to the error redirect below.
                if (Context.Handler is OptionChgFirst)
                {
                    // Reads the public fields of the transferring page. Its _arg object becomes
                    // this page's booking.
                    OptionChgFirst o = (OptionChgFirst)Context.Handler;
                    _arg = o._arg;
                    // The reservation number goes into a hidden label rather than _reserveno, so
                    // it survives to the postback.
                    hdnReserveNo.Text = o._reserveno;
                    _arg.Dump();

                    // The time limit is copied the same way; strLimitTime is filled from it only
                    // when a transfer follows.
                    this.hdnLimitTime.Text = o.limitTime;

                    // ExecBind returns false when no booked option and no birthday present passed
                    // its check. In that case there is nothing to choose, and the page moves
                    // straight on to the confirmation screen.
                    if (!this.ExecBind())
                    {
                        // Sets strLimitTime before the transfer so that limitTime returns the
                        // value to OptionChgConf.
                        this.strLimitTime = this.hdnLimitTime.Text;
                        Server.Transfer("OptionChgConf.aspx");
                    }
                }
                else
                {
                    // Reached when the page is opened directly or from a page other than
                    // OptionChgFirst. The error page URL is built from the URL_ROOT app setting.
                    Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
                }
            }
        }

        /// <summary>
        /// 対象誕生日プレゼントオプションの存在チェック
        /// </summary>
        /// <returns></returns>
        private int FindBirthdaydOption(string optionID)
        {
            // Linear search by option ID over birthdayOptionList. It returns the index of the
            // first match, or -1 when the list is empty or has no match.
            for (int i = 0; i < _arg.birthdayOptionList.Count; i++)
            {
                FormOption option = _arg.getBridtdayOption(i);
                // Compares as strings. Callers pass IDs formatted from an int, for example 12
                // becomes "12", so stored IDs must use the same plain digit form to match.
                if (optionID.Equals(option.N_OPTION_ID)) 
                {
                    // Returns at the first hit, so a duplicate ID later in the list is never
                    // reported.
                    return i; 
                }
            }
            // -1 tells SetBirthdayPresent that the option is not in the list yet and may be added.
            return -1;
        }

        /// <summary>
        /// 対象誕生日プレゼントオプションの取得
        /// </summary>
        private void SetBirthdayPresent()
        {
            //誕生日プレゼントがある場合はここで追加
            DataTable dt = null;
            // Builds at most one birthday present entry in _arg. It checks whether the first stay
            // date is the member's birthday or the day before, and if so asks MitetorOption for
            // the facility's birthday options over the stay.
            MitetorOption objMitetorOption = new MitetorOption();
            // The birthday comes from session and is unboxed with a direct cast, so the session
            // value must hold a DateTime.
            DateTime dtUserBday = (DateTime)Session["SSMEMBERBIRTHDAY"];//利用者誕生
            // The arrival date is accepted either as eight digits such as "20240314", parsed as
            // yyyyMMdd with the invariant culture, or in any format DateTime.Parse accepts.
            DateTime dtArrivalDate = _arg.formbase.D_RESERVE_DATE.Length == 8 ? DateTime.ParseExact(_arg.formbase.D_RESERVE_DATE, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) : DateTime.Parse(_arg.formbase.D_RESERVE_DATE);//入場日
            // A 29 February birthday is moved to 28 February when the arrival year is not a leap
            // year and the arrival month is February. For example, born 2000-02-29 with arrival
            // 2023-02-27: the birthday becomes 2000-02-28, and the day-after check below matches.
            if (DateTime.IsLeapYear(dtUserBday.Year))
            {
                if (dtUserBday.Month.Equals(2))
                {
                    if (dtUserBday.Day.Equals(29))
                    {
                        if (!DateTime.IsLeapYear(dtArrivalDate.Year))
                        {
                            if (dtArrivalDate.Month.Equals(2))
                            {
                                // Shifts the birthday within its own birth year. Only month and
                                // day are compared later, so the year does not matter.
                                dtUserBday = dtUserBday.AddDays(-1);
                            }
                        }
                    }
                }
            }

            // First filter: the birthday month must equal either the arrival month or the month of
            // the day after arrival. The day after covers a birthday on the first of the next
            // month.
            if (dtUserBday.Month.Equals(dtArrivalDate.Month) || dtUserBday.Month.Equals(dtArrivalDate.Date.AddDays(1).Month))
            {
                //利用者の誕生日の前日か当日 チェックイン日と誕生日が等しいもしくは、チェックイン日-1日と誕生日が等しい場合
                if ((dtArrivalDate.Month.Equals(dtUserBday.Month) && dtArrivalDate.Day.Equals(dtUserBday.Day)) || (dtArrivalDate.Date.AddDays(1).Month.Equals(dtUserBday.Month) && dtArrivalDate.Date.AddDays(1).Day.Equals(dtUserBday.Day)))
                {

                    // Asks for birthday options from the arrival date through the last night. For
                    // example, with N_STAY_COUNT "2" and arrival 2024-03-14, the range is 03-14 to
                    // 03-15; with a stay count of 1, both ends are the arrival date.
                    dt = objMitetorOption.GetDateBirthdayListByFacility(int.Parse(_arg.formbase.N_FACILITY_ID),
                        dtArrivalDate, dtArrivalDate.AddDays(int.Parse(_arg.formbase.N_STAY_COUNT) - 1));
                }
            }

            // A null dt means the date check failed, and an empty one means the facility has no
            // birthday option in that range. Either way, the list is left unchanged.
            if (dt != null && dt.Rows.Count > 0)
            {
                // Walks the returned rows in order and adds only the first option whose ID is not
                // already in birthdayOptionList.
                for (int i = 0; i < dt.Rows.Count; i++)
                {
                    FormOption option = new FormOption();
                    // The ID column is unboxed as int and turned into plain digits, matching the
                    // form FindBirthdaydOption compares against.
                    string optionID = string.Format("{0}", (int)(dt.Rows[i]["N_OPTION_ID"]));
                    if (FindBirthdaydOption(optionID) == -1)
                    {
                        option.N_OPTION_ID = optionID;
                        option.S_OPTION_NAME = Utility.ToStr(dt.Rows[i]["S_OPTION_NAME"]);
                        // Birthday presents are free here: display and base price are both "0".
                        // That "0" later hides the price panel in InDataBoundBirth.
                        option.N_DISP_PRICE = "0";
                        option.N_BASE_PRICE = "0";
                        // The default quantity is the number of guests, men plus women. For
                        // example, 2 and 1 give "3".
                        option.N_RESERVE_NUM = string.Format("{0}", (int.Parse(_arg.formsupplement.N_MEN_NUM) + int.Parse(_arg.formsupplement.N_WOMEN_NUM)));
                        _arg.addBirthdayOption(option);
                        // Stops after one addition, so each call adds at most one birthday option.
                        // Calling it again can add the next unlisted one.
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// データバインド等
        /// </summary>
        /// <returns>true:正常 false:提供終了</returns>
        private bool ExecBind()
        {
            // Builds and binds both lists, then serializes _arg into hdnFormReserve. It returns
            // true when at least one option row, dated or birthday, was added; otherwise it
            // returns false.
            MitetorOption objMitetorOption = new MitetorOption();
            // One outer row is created per reserve option, in list order. setOptionSelect relies
            // on this when it pairs DataList item i with getReserveOption(i).
            int loopCount = _arg.reserveOptionList.Count;
            int loadCount = 0;
            // The facility name is shown from the booking itself, with no database lookup.
            lblFacilityName.Text = _arg.formbase.S_FACILITY_NAME;

            //頭の日付用のテーブル
            DataTable dt = new DataTable();
            // The outer table has one row per check-in date. It holds the date shown as the
            // heading and, in the "indata" column, a nested DataTable of that date's options for
            // OutDataBound.
            dt.Columns.Add(new DataColumn("S_CHECKIN_DATE", typeof(string)));
            // A DataColumn of type DataTable lets each outer row carry its own nested table.
            // OutDataBound reads it through DataRowView.
            dt.Columns.Add(new DataColumn("indata", typeof(DataTable)));

            //オプション用のテーブル
            DataTable inData = null;
            //置く日ごとのオプション用
            bool bolAllProvidedEnd = false;

            //予約時オプション分をまわす
            for (int i = 0; i < loopCount; i++)
            {
                //予約時オプション
                FormReserveOption reserveOption = _arg.getReserveOption(i);

                // The heading date is shown as "MM月dd日". For example, "2024/03/14" becomes
                // "03月14日".
                DataRow drday = dt.NewRow();
                drday["S_CHECKIN_DATE"] = DateTime.Parse(reserveOption.D_CHECKIN_DATE).ToString("MM月dd日");

                // The same check-in date is kept as a DateTime for the per-option lookups below.
                DateTime wCheckIn = DateTime.Parse(reserveOption.D_CHECKIN_DATE);

                // 各日付毎のテーブル
                inData = new DataTable();
                // The columns mirror what InDataBound reads. The SEL_ columns carry the user's
                // earlier choices so the controls can be preselected.
                inData.Columns.Add(new DataColumn("N_OPTION_ID", typeof(string)));
                inData.Columns.Add(new DataColumn("S_OPTION_NAME", typeof(string)));
                inData.Columns.Add(new DataColumn("S_DISP_PRICE", typeof(string)));
                inData.Columns.Add(new DataColumn("B_COUNT_FLAG", typeof(string)));
                inData.Columns.Add(new DataColumn("B_OPTION_TIME", typeof(string)));
                inData.Columns.Add(new DataColumn("S_OPTION_TIME", typeof(string)));
                inData.Columns.Add(new DataColumn("S_PRICE_UNIT", typeof(string)));
                inData.Columns.Add(new DataColumn("N_RESERVE_NUM", typeof(int)));
                inData.Columns.Add(new DataColumn("S_OPTION_DETAIL", typeof(string)));
                inData.Columns.Add(new DataColumn("N_USER_MIN_NUM", typeof(int)));
                inData.Columns.Add(new DataColumn("N_USER_MAX_NUM", typeof(int)));
                inData.Columns.Add(new DataColumn("B_DISP_SUB_QUESTION", typeof(int)));
                inData.Columns.Add(new DataColumn("SEL_N_RESERVE_NUM", typeof(string)));
                inData.Columns.Add(new DataColumn("SEL_S_NES_QUESTION_TEXT", typeof(string)));
                inData.Columns.Add(new DataColumn("SEL_S_OPTION_TIME_TEXT", typeof(string)));
                inData.Columns.Add(new DataColumn("SEL_S_OTHER_QUESTION_TEXT", typeof(string)));

                //予約時オプションにセットされているオプションを取得
                loadCount = reserveOption.formOptionList.Count;

                //それぞれの予約時オプションをパターン処理
                for (int j = 0; j < loadCount; j++)
                {
                    // Each booked option on this date is checked again against the database for
                    // the same lodging date.
                    FormOption formOption = reserveOption.getOption(j);

                    //該当オプションが公開されているか情報取得
                    DataTable optionInfo = new DataTable();
                    // The lookup takes a one-row table with the lodging date as "yyyy/MM/dd" and
                    // the option ID parsed as int.
                    optionInfo.Columns.Add(new DataColumn("S_LODGING_DATE", typeof(string)));
                    optionInfo.Columns.Add(new DataColumn("N_OPTION_ID", typeof(int)));
                    DataRow opRow = null;
                    opRow = optionInfo.NewRow();
                    opRow["S_LODGING_DATE"] = string.Format("{0:yyyy/MM/dd}", wCheckIn);
                    opRow["N_OPTION_ID"] = int.Parse(formOption.N_OPTION_ID);
                    optionInfo.Rows.Add(opRow);
                    // Only the first returned row is used. The code reads Rows[0] without a count
                    // check, so the query must return a row for every booked option.
                    DataTable optionData = objMitetorOption.GetOptionListBySelected(optionInfo);
                    DataRow row = optionData.Rows[0];
                    // strOption keeps the ID in its original string form for the N_OPTION_ID
                    // column. setOptionSelect later matches the lblOptionId text against it.
                    string strOption = formOption.N_OPTION_ID;

                    //今回のエリア用で抽出条件で引っかかってきたオプションデータをセット
                    if ("0".Equals((string)row["B_PRERESERVE_FLAG"]))
                    {
                        //明細のオプション
                        DataRow dr = inData.NewRow();
                        // Name and price come from the booked option, not from the database row,
                        // so the price shown is the one saved with the booking.
                        dr["N_OPTION_ID"] = strOption; //該当オプション
                        dr["S_OPTION_NAME"] = formOption.S_OPTION_NAME; //有効なオプション名
                        // The display price is reformatted with thousands separators. For example,
                        // "1500" becomes "1,500".
                        dr["S_DISP_PRICE"] = string.Format("{0:#,##0}", int.Parse(formOption.N_DISP_PRICE)); //有効な表示単価

                        //データベースの必要なものをセット
                        dr["S_PRICE_UNIT"] = row["S_PRICE_UNIT"];
                        //課金方式 人数単位か
                        dr["B_COUNT_FLAG"] = row["S_COUNT_TYPE"];
                        //時間帯指定区分
                        dr["B_OPTION_TIME"] = row["B_TIME_FLAG"];
                        //時間帯コメント
                        dr["S_OPTION_TIME"] = row["S_OPTION_TIME"];
                        //初期値人数
                        dr["N_RESERVE_NUM"] = int.Parse(_arg.formsupplement.N_MEN_NUM) + int.Parse(_arg.formsupplement.N_WOMEN_NUM);
                        // Utility.ToInt converts the limits used by the count-type "2" dropdown in
                        // InDataBound, which lists min through max.
                        dr["N_USER_MIN_NUM"] = Utility.ToInt(row["N_USER_MIN_NUM"]);
                        dr["N_USER_MAX_NUM"] = Utility.ToInt(row["N_USER_MAX_NUM"]);
                        //オプションコメント
                        dr["S_OPTION_DETAIL"] = row["S_SUB_QUESTION_TEXT"];
                        //オプションコメント表示フラグ
                        dr["B_DISP_SUB_QUESTION"] = row["B_DISP_SUB_QUESTION"];

                        //この画面で選択された場合の情報を取得
                        dr["SEL_N_RESERVE_NUM"] = formOption.N_RESERVE_NUM; //人数または個数
                        // Earlier answers are carried as text. InDataBound preselects controls by
                        // comparing these strings with the item text.
                        dr["SEL_S_NES_QUESTION_TEXT"] = formOption.S_NES_QUESTION_TEXT; //必須項目選択項目
                        dr["SEL_S_OPTION_TIME_TEXT"] = formOption.S_OPTION_TIME_TEXT; //時間帯選択項目
                        dr["SEL_S_OTHER_QUESTION_TEXT"] = formOption.S_OTHER_QUESTION_TEXT; //その他の必須項目選択項目

                        //抽出条件で引っかかってきたオプションをセットする
                        inData.Rows.Add(dr);
                        // Any row added here means the page has something to show, so ExecBind
                        // will return true.
                        bolAllProvidedEnd = true;
                    }
                }
                //表示用にセット
                drday["indata"] = inData;
                // The outer row is added even when its nested table is empty. OutDataBound then
                // hides that date's detail panel.
                dt.Rows.Add(drday);
            }

            //ここから予約時の誕生日プレゼントオプションの再取得
            //誕生日プレゼントはDataListの上に表示するので
            dlOptionFirst.DataSource = dt;
            // DataBind raises OutDataBound for each date row, which binds the nested list and in
            // turn raises InDataBound for each option.
            dlOptionFirst.DataBind();

            // Reuses dt as a flat table for birthday presents. It has the same columns as the
            // nested tables, plus S_BASE_PRICE.
            dt = new DataTable();
            dt.Columns.Add(new DataColumn("N_OPTION_ID", typeof(string)));
            dt.Columns.Add(new DataColumn("S_OPTION_NAME", typeof(string)));
            dt.Columns.Add(new DataColumn("S_BASE_PRICE", typeof(string)));
            dt.Columns.Add(new DataColumn("S_DISP_PRICE", typeof(string)));
            dt.Columns.Add(new DataColumn("B_COUNT_FLAG", typeof(string)));
            dt.Columns.Add(new DataColumn("B_OPTION_TIME", typeof(string)));
            dt.Columns.Add(new DataColumn("S_OPTION_TIME", typeof(string)));
            dt.Columns.Add(new DataColumn("S_PRICE_UNIT", typeof(string)));
            dt.Columns.Add(new DataColumn("N_RESERVE_NUM", typeof(int)));
            dt.Columns.Add(new DataColumn("S_OPTION_DETAIL", typeof(string)));
            dt.Columns.Add(new DataColumn("N_USER_MIN_NUM", typeof(int)));
            dt.Columns.Add(new DataColumn("N_USER_MAX_NUM", typeof(int)));
            dt.Columns.Add(new DataColumn("B_DISP_SUB_QUESTION", typeof(int)));
            dt.Columns.Add(new DataColumn("SEL_N_RESERVE_NUM", typeof(string)));
            dt.Columns.Add(new DataColumn("SEL_S_NES_QUESTION_TEXT", typeof(string)));
            dt.Columns.Add(new DataColumn("SEL_S_OPTION_TIME_TEXT", typeof(string)));
            dt.Columns.Add(new DataColumn("SEL_S_OTHER_QUESTION_TEXT", typeof(string)));

            //該当日のチェックを行う。
            SetBirthdayPresent();

            // SetBirthdayPresent may have just added one entry, so the count is read after it
            // runs.
            loopCount = 0;
            loopCount = _arg.birthdayOptionList.Count;
            //チェックイン日に変換
            DateTime wCheckInD;
            // An eight-character D_RESERVE_DATE is split by position. For example, "20240314"
            // gives year 2024, month 3, day 14. Other forms go through DateTime.Parse.
            if (_arg.formbase.D_RESERVE_DATE.Length == 8)
            {
                string strDATE = _arg.formbase.D_RESERVE_DATE;
                wCheckInD = new DateTime(int.Parse(strDATE.Substring(0, 4)), int.Parse(strDATE.Substring(4, 2)), int.Parse(strDATE.Substring(6, 2)));
            }
            else
            {
                wCheckInD = DateTime.Parse(_arg.formbase.D_RESERVE_DATE);
            }

            //今回画面に表示するのは誕生日プレゼントだけなので該当誕生日プレゼントをパターン処理
            for (int i = 0; i < loopCount; i++)
            {
                // Each birthday option in the booking, including one just added, is rechecked
                // against the database for the check-in date.
                FormOption option = _arg.getBridtdayOption(i);
                string strBirthday = option.N_OPTION_ID;

                //該当オプションが公開されているか情報取得
                DataTable optionInfo = new DataTable();
                optionInfo.Columns.Add(new DataColumn("S_LODGING_DATE", typeof(string)));
                optionInfo.Columns.Add(new DataColumn("N_OPTION_ID", typeof(int)));
                DataRow opRow = null;
                opRow = optionInfo.NewRow();
                opRow["S_LODGING_DATE"] = string.Format("{0:yyyy/MM/dd}", wCheckInD);
                opRow["N_OPTION_ID"] = int.Parse(strBirthday);
                optionInfo.Rows.Add(opRow);
                // Unlike the dated loop, this checks the row count, so a birthday option with no
                // matching data is skipped rather than failing.
                DataTable birthdayData = objMitetorOption.GetBirthdayListBySelected(optionInfo);

                if (birthdayData.Rows.Count > 0)
                {
                    DataRow row = birthdayData.Rows[0];

                    //今回のエリア用で抽出条件で引っかかってきたオプションデータをセット
                    if ("0".Equals((string)row["B_PRERESERVE_FLAG"]))
                    {
                        //明細のオプション
                        DataRow dr = dt.NewRow();
                        dr["N_OPTION_ID"] = strBirthday; //該当オプション
                        dr["S_OPTION_NAME"] = option.S_OPTION_NAME; //有効なオプション名
                        // Both prices are fixed at "0". setBirthSelect reads them back from hidden
                        // labels and strips commas before saving.
                        dr["S_BASE_PRICE"] = "0"; //有効な単価
                        dr["S_DISP_PRICE"] = "0"; //有効な単価

                        //データベースの必要なものをセット
                        dr["S_PRICE_UNIT"] = row["S_PRICE_UNIT"];
                        //課金方式 人数単位か
                        dr["B_COUNT_FLAG"] = row["S_COUNT_TYPE"];
                        //時間帯指定区分
                        dr["B_OPTION_TIME"] = row["B_TIME_FLAG"];
                        //時間帯コメント
                        dr["S_OPTION_TIME"] = row["S_OPTION_TIME"];
                        //初期値人数
                        dr["N_RESERVE_NUM"] = int.Parse(_arg.formsupplement.N_MEN_NUM) + int.Parse(_arg.formsupplement.N_WOMEN_NUM);
                        //オプションコメント
                        dr["S_OPTION_DETAIL"] = row["S_SUB_QUESTION_TEXT"];
                        dr["N_USER_MIN_NUM"] = Utility.ToInt(row["N_USER_MIN_NUM"]);
                        dr["N_USER_MAX_NUM"] = Utility.ToInt(row["N_USER_MAX_NUM"]);
                        // Here the subquestion flag is converted with Utility.ToInt, because the
                        // column is typed int.
                        dr["B_DISP_SUB_QUESTION"] = Utility.ToInt(row["B_DISP_SUB_QUESTION"]);

                        //この画面で選択された場合の情報を取得
                        dr["SEL_N_RESERVE_NUM"] = option.N_RESERVE_NUM; //人数または個数
                        dr["SEL_S_NES_QUESTION_TEXT"] = option.S_NES_QUESTION_TEXT; //必須項目選択項目
                        dr["SEL_S_OPTION_TIME_TEXT"] = option.S_OPTION_TIME_TEXT; //時間帯選択項目
                        dr["SEL_S_OTHER_QUESTION_TEXT"] = option.S_OTHER_QUESTION_TEXT; //その他の必須項目選択項目

                        dt.Rows.Add(dr);
                        // A birthday row alone is enough for ExecBind to return true.
                        bolAllProvidedEnd = true;
                    }
                }
            }
            // With no birthday rows, the birthday title panel is hidden, and the empty list
            // renders no items.
            if (dt.Rows.Count == 0)
            {
                pnBirthdayTitle.Visible = false;
            }

            dlBirthFirst.DataSource = dt;
            // DataBind raises InDataBoundBirth for each birthday row.
            dlBirthFirst.DataBind();

            FormReserveSerializer fs = new FormReserveSerializer();
            // The booking is serialized after SetBirthdayPresent, so a newly added birthday option
            // is also saved for btNext_Click. The Label's text survives postback through view
            // state.
            hdnFormReserve.Text = fs.Serialize(_arg);

            // true lets Page_Load show this page; false makes it transfer straight to
            // OptionChgConf.
            return bolAllProvidedEnd;
        }

        /// <summary>
        /// Outデータバインド処理
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">データアイテムのイベントオブジェクト</param>
        private void OutDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
        {
            // Only data items carry a DataRowView. Header, footer and separator items are skipped.
            if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                DataRowView drv = (DataRowView)e.Item.DataItem;
                // The nested table stored in the "indata" column by ExecBind for this check-in
                // date.
                DataTable dtItem = (DataTable)drv["indata"];

                // A date with options gets its nested dlOptionSecond bound. A date whose options
                // were all filtered out has its detail panel hidden instead.
                if (dtItem.Rows.Count != 0)
                {
                    DataList dl = (DataList)e.Item.FindControl("dlOptionSecond");
                    dl.DataSource = (DataTable)drv["indata"];
                    // The handler is attached to each nested list before DataBind, so every option
                    // item in it is configured by InDataBound.
                    dl.ItemDataBound += new DataListItemEventHandler(InDataBound);
                    dl.DataBind();
                }
                else
                {
                    Panel p = (Panel)e.Item.FindControl("pnlOptionDetail");
                    p.Visible = false;
                }
            }
        }

        /// <summary>
        /// Indataデータバインド処理
        /// </summary>
        /// <param name="sender">オブジェクト</param>
        /// <param name="e">データアイテムのイベントオブジェクト</param>
        private void InDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
        {
            //データバインドイベントに登録
            if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                // Builds the controls for one dated option: the quantity dropdown chosen by count
                // type, the time slot dropdown, the required radio question and the optional
                // checkbox questions. Each control is preselected from the SEL_ values.
                MitetorOption objMitetorOption = new MitetorOption();
                DataRowView drv = (DataRowView)e.Item.DataItem;
                string thisOptionID = Utility.ToStr(drv["N_OPTION_ID"]);
                string thisB_COUNT_FLAG = Utility.ToStr(drv["B_COUNT_FLAG"]);//課金方式 人数単位か
                string thisB_OPTION_TIME = Utility.ToStr(drv["B_OPTION_TIME"]);//時間帯指定区分
                string thisS_OPTION_DETAIL = Utility.ToStr(drv["S_OPTION_DETAIL"]);
                string thisS_PRICE_UNIT = Utility.ToStr(drv["S_PRICE_UNIT"]);
                // Read through drv.Row; compared later with "0" to decide whether the required
                // question is shown.
                string thisB_DISP_SUB_QUESTION = Utility.ToStr(drv.Row["B_DISP_SUB_QUESTION"]);

                //各オプションコントロール用
                //必須項目関係
                DataTable drv2 = new DataTable();
                string thisS_RESERVE_NUM = Utility.ToStr(drv["SEL_N_RESERVE_NUM"]);
                string thisS_NES_QUESTION_TEXT = Utility.ToStr(drv["SEL_S_NES_QUESTION_TEXT"]);
                // The earlier time slot text is trimmed before comparison with the dropdown item
                // text.
                string thisS_OPTION_TIME_TEXT = Utility.ToStr(drv["SEL_S_OPTION_TIME_TEXT"]).Trim();
                string thisS_OTHER_QUESTION_TEXT = Utility.ToStr(drv["SEL_S_OTHER_QUESTION_TEXT"]);

                //入力チェック用
                DataTable drchk = new DataTable();
                // A one-row table holding only the option ID. It is the input for the time slot
                // and question lookups below.
                drchk.Columns.Add(new DataColumn("N_OPTION_ID", typeof(int)));
                DataRow rowchk = null;
                rowchk = drchk.NewRow();
                rowchk["N_OPTION_ID"] = int.Parse(thisOptionID);
                drchk.Rows.Add(rowchk);

                //人数選択のドロップダウンリスト選択はDB参照なし
                //ドロップダウンに設定するオプションかどうか
                DropDownList ddUnitNum = (DropDownList)e.Item.FindControl("ddUnitNum");
                // Which of these unit controls stays visible depends on B_COUNT_FLAG.
                // setOptionSelect reads the dropdown when it is visible and lblUnitNum otherwise.
                Label lblUnit = (Label)e.Item.FindControl("lblUnit"); //個数選択単位
                Label lblUnitNumVal = (Label)e.Item.FindControl("lblUnitNumVal"); //価格の時の請求単位
                Label lblUnitNum = (Label)e.Item.FindControl("lblUnitNum");//人数選択固定表示用

                //人選数のドロップダウンリスト選択はDB参照なし
                //ドロップダウンに設定するオプションかどうか
                if (thisB_COUNT_FLAG.Equals("0")) //人なら
                {
                    // Count type "0" (per person) lists 1 up to the guest count. For example, 3
                    // guests gives items "1", "2", "3"; 0 guests gives an empty list.
                    lblUnitNum.Visible = false;

                    //予約時の人数設定値の分をドロップダウンの値に設定する
                    int ReserveNum = (int)drv["N_RESERVE_NUM"];
                    drv2 = new DataTable();
                    drv2.Columns.Add(new DataColumn("Key", typeof(string)));
                    drv2.Columns.Add(new DataColumn("Value", typeof(string)));
                    for (int i = 0; i < ReserveNum; i++)
                    {
                        DataRow drw;
                        drw = drv2.NewRow();
                        drw["Key"] = string.Format("{0:##0}", i + 1);
                        drw["Value"] = string.Format("{0:##0}", i + 1);
                        drv2.Rows.Add(drw);
                    }
                    ddUnitNum.DataSource = drv2;
                    ddUnitNum.DataBind();

                    // An empty earlier value leaves the default selection. Otherwise the first
                    // item whose text equals it is selected, and a value outside the list leaves
                    // the default as is.
                    if (!"".Equals(thisS_RESERVE_NUM))
                    {
                        for (int i = 0; i < ddUnitNum.Items.Count; i++)
                        {
                            if (thisS_RESERVE_NUM.Equals(ddUnitNum.Items[i].Text))
                            {
                                ddUnitNum.SelectedIndex = i;//選択値を指定
                                break;
                            }
                        }
                    }
                }
                else if (thisB_COUNT_FLAG.Equals("1")) //1オプションなら
                {
                    // Count type "1" hides the dropdown, leaving lblUnitNum visible.
                    // setOptionSelect then takes the quantity from its text.
                    ddUnitNum.Visible = false;
                }
                else if (thisB_COUNT_FLAG.Equals("2"))//個数なら
                {
                    // Count type "2" (per item) lists every whole number from min to max
                    // inclusive. For example, min 1 and max 4 gives "1" to "4"; min greater than
                    // max gives no items.
                    int min = Utility.ToInt(drv["N_USER_MIN_NUM"]);
                    int max = Utility.ToInt(drv["N_USER_MAX_NUM"]);

                    lblUnitNum.Visible = false;

                    //最小数から最大数までをドロップダウンの値に設定する
                    drv2.Columns.Add(new DataColumn("Key", typeof(string)));
                    drv2.Columns.Add(new DataColumn("Value", typeof(string)));
                    for (int i = min; i <= max; i++)
                    {
                        DataRow drw;
                        drw = drv2.NewRow();
                        drw["Key"] = string.Format("{0:##0}", i);
                        drw["Value"] = string.Format("{0:##0}", i);
                        drv2.Rows.Add(drw);
                    }
                    ddUnitNum.DataSource = drv2;
                    ddUnitNum.DataBind();

                    if (!"".Equals(thisS_RESERVE_NUM))
                    {
                        for (int i = 0; i < ddUnitNum.Items.Count; i++)
                        {
                            if (thisS_RESERVE_NUM.Equals(ddUnitNum.Items[i].Text))
                            {
                                ddUnitNum.SelectedIndex = i;//選択値を指定
                                break;
                            }
                        }
                    }

                    // The price unit is shown next to the dropdown and stored in lblUnitNumVal,
                    // which setOptionSelect copies into S_PRICE_UNIT for this count type.
                    lblUnit.Text = thisS_PRICE_UNIT;
                    lblUnitNumVal.Text = thisS_PRICE_UNIT;
                }
                //時間帯のドロップダウンリスト選択はDB参照あり
                //ドロップダウンに設定するオプションかどうか
                DataTable dtOptionTimes = null;
                // Time slot flag "0" means no time slot: the panel holding the dropdown is hidden.
                if (thisB_OPTION_TIME.Equals("0"))
                {
                    //時間帯指定なしなら
                    Panel plOptionTime = (Panel)e.Item.FindControl("pnlOptionTime");
                    plOptionTime.Visible = false;//非表示
                    DropDownList ddOptionTime = (DropDownList)e.Item.FindControl("ddOptionTime");
                    // The dropdown sits inside pnlOptionTime (setOptionSelect reaches it through
                    // that panel), so it is hidden along with the panel.
                    ddOptionTime.Visible = true;//表示
                }
                else
                {
                    //時間帯
                    dtOptionTimes = objMitetorOption.GetReservationListBySelected(drchk);
                    // Time slots come from the database per option ID, and the earlier choice is
                    // restored by matching item text.
                    DropDownList ddOptionTime = (DropDownList)e.Item.FindControl("ddOptionTime");
                    ddOptionTime.DataSource = dtOptionTimes;
                    ddOptionTime.DataBind();

                    if (!"".Equals(thisS_OPTION_TIME_TEXT))
                    {
                        for (int i = 0; i < ddOptionTime.Items.Count; i++)
                        {
                            if (thisS_OPTION_TIME_TEXT.Equals(ddOptionTime.Items[i].Text))
                            {
                                ddOptionTime.SelectedIndex = i;//選択値を指定
                                break;
                            }
                        }
                    }
                }

                //必須項目のイメージ；消すことはありえない。
                DataTable dtSubQuestion = objMitetorOption.GetSubQuestionListBySelected(drchk);
                // Removes subquestion rows whose B_DISP_FLAG is "0". Delete followed by
                // AcceptChanges takes the row out of Rows, so the index stays put and the next row
                // moves into it. For example, flags 0,1,0 leave only the 1 row.
                int iNesLoopCount = 0;
                while (iNesLoopCount < dtSubQuestion.Rows.Count)
                {
                    String bdisp = dtSubQuestion.Rows[iNesLoopCount]["B_DISP_FLAG"].ToString();
                    if (bdisp.Equals("0"))
                    {
                        dtSubQuestion.Rows[iNesLoopCount].Delete();
                        dtSubQuestion.Rows[iNesLoopCount].AcceptChanges();
                    } else {
                        iNesLoopCount++;
                    }
                }

                // The required question is hidden when no displayable answers remain or when the
                // option's B_DISP_SUB_QUESTION is "0". setOptionSelect then skips its validation,
                // because the radio list is not visible.
                if (dtSubQuestion.Rows.Count == 0 || thisB_DISP_SUB_QUESTION == "0")
                {
                    Panel plNesQuestion = (Panel)e.Item.FindControl("pnlNesQuestion");
                    plNesQuestion.Visible = false;
                    RadioButtonList rblNes = (RadioButtonList)e.Item.FindControl("rblNesQuestion");
                    rblNes.Visible = false;
                }
                else
                {

                    Label lblNesQuestion = (Label)e.Item.FindControl("lblNesQuestion");
                    // The question text shown above the choices is the option's S_OPTION_DETAIL,
                    // taken from S_SUB_QUESTION_TEXT.
                    lblNesQuestion.Text = thisS_OPTION_DETAIL;

                    RadioButtonList rblNesQuestion = (RadioButtonList)e.Item.FindControl("rblNesQuestion");
                    rblNesQuestion.DataSource = dtSubQuestion;
                    rblNesQuestion.DataBind();

                    // The earlier answer is restored by text. Only the first matching item is
                    // selected.
                    if (!"".Equals(thisS_NES_QUESTION_TEXT))
                    {
                        for (int i = 0; i < rblNesQuestion.Items.Count; i++)
                        {
                            if (thisS_NES_QUESTION_TEXT.Equals(rblNesQuestion.Items[i].Text))
                            {
                                rblNesQuestion.SelectedIndex = i;//選択値を指定
                                break;
                            }
                        }
                    }
                }

                //その他の必須項目のイメージ；消すことはありえない。
                DataTable dtOthersQuestion = objMitetorOption.GetOthersQuestionListBySelected(drchk);
                // The same in-place filter as above, applied to the other questions.
                iNesLoopCount = 0;
                while (iNesLoopCount < dtOthersQuestion.Rows.Count)
                {
                    String bdisp = dtOthersQuestion.Rows[iNesLoopCount]["B_DISP_FLAG"].ToString();
                    if (bdisp.Equals("0"))
                    {
                        dtOthersQuestion.Rows[iNesLoopCount].Delete();
                        dtOthersQuestion.Rows[iNesLoopCount].AcceptChanges();
                    } else {
                        iNesLoopCount++;
                    }

                }

                //0件か 表示フラグによってコントロールを考慮する。
                if (dtOthersQuestion.Rows.Count == 0 || dtOthersQuestion.Rows[0]["B_DISP_FLAG"].ToString().Equals("0"))
                {
                    //非表示
                    Panel plOtherQuestion = (Panel)e.Item.FindControl("pnlOtherQuestion");
                    plOtherQuestion.Visible = false;
                    CheckBoxList cblOtherQuestion = (CheckBoxList)e.Item.FindControl("cblOtherQuestion");
                    cblOtherQuestion.Visible = false;
                }
                else
                {
                    CheckBoxList cblOtherQuestion = (CheckBoxList)e.Item.FindControl("cblOtherQuestion");
                    cblOtherQuestion.DataSource = dtOthersQuestion;
                    cblOtherQuestion.DataBind();

                    // Earlier choices may be separated by a full-width slash or a comma. Both
                    // become commas before splitting, so "A／B" gives "A" and "B".
                    thisS_OTHER_QUESTION_TEXT = thisS_OTHER_QUESTION_TEXT.Replace("／", ",");
                    string[] s = thisS_OTHER_QUESTION_TEXT.Split(',');
                    // Each checkbox is ticked if its text equals any part of the earlier choice.
                    // Several boxes can be ticked.
                    for (iNesLoopCount = 0; iNesLoopCount < cblOtherQuestion.Items.Count; iNesLoopCount++)
                    {
                        for (int i = 0; i < s.Length; i++)
                        {
                            if (s[i].Equals(cblOtherQuestion.Items[iNesLoopCount].Text))
                            {
                                cblOtherQuestion.Items[iNesLoopCount].Selected = true;//選択値を指定
                                break;
                            }
                        }
                    }
                }
            }
        }


        /// <summary>
        /// 誕生日プレゼントのDataBind用
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void InDataBoundBirth(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
        {
            //データバインドイベントに登録
            if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
            {
                // Same control building as InDataBound, for one birthday present row, using the
                // controls whose names end in Bd. It also hides the price when the display price
                // is "0".
                MitetorOption objMitetorOption = new MitetorOption();
                DataRowView drv = (DataRowView)e.Item.DataItem;
                string thisOptionID = Utility.ToStr(drv["N_OPTION_ID"]);
                string thisB_COUNT_FLAG = Utility.ToStr(drv["B_COUNT_FLAG"]);//課金方式 人数単位か
                string thisB_OPTION_TIME = Utility.ToStr(drv["B_OPTION_TIME"]);//時間帯指定区分
                string thisS_OPTION_DETAIL = Utility.ToStr(drv["S_OPTION_DETAIL"]);
                string thisS_PRICE_UNIT = Utility.ToStr(drv["S_PRICE_UNIT"]);
                // The birthday table stores the display price as "0" without formatting, so the
                // string comparison below matches it.
                string thisS_DISP_PRICE = Utility.ToStr(drv["S_DISP_PRICE"]);
                string thisB_DISP_SUB_QUESTION = Utility.ToStr(drv.Row["B_DISP_SUB_QUESTION"]);


                //各オプションコントロール用
                //必須項目関係
                DataTable drv2 = new DataTable();
                // The earlier selections come from the birthday FormOption, which
                // SetBirthdayPresent creates with only its quantity filled.
                string thisS_RESERVE_NUM = Utility.ToStr(drv["SEL_N_RESERVE_NUM"]);
                string thisS_NES_QUESTION_TEXT = Utility.ToStr(drv["SEL_S_NES_QUESTION_TEXT"]);
                string thisS_OPTION_TIME_TEXT = Utility.ToStr(drv["SEL_S_OPTION_TIME_TEXT"]).Trim();
                string thisS_OTHER_QUESTION_TEXT = Utility.ToStr(drv["SEL_S_OTHER_QUESTION_TEXT"]);

                //入力チェック用
                DataTable drchk = new DataTable();
                drchk.Columns.Add(new DataColumn("N_OPTION_ID", typeof(int)));
                DataRow rowchk = null;
                rowchk = drchk.NewRow();
                rowchk["N_OPTION_ID"] = int.Parse(thisOptionID);
                drchk.Rows.Add(rowchk);

                //人数選択のドロップダウンリスト選択はDB参照なし
                //ドロップダウンに設定するオプションかどうか
                DropDownList ddUnitNumBd = (DropDownList)e.Item.FindControl("ddUnitNumBd");
                Label lblUnitBd = (Label)e.Item.FindControl("lblUnitBd"); //個数選択単位
                Label lblUnitNumValBd = (Label)e.Item.FindControl("lblUnitNumValBd"); //価格の時の請求単位
                Label lblUnitNumBd = (Label)e.Item.FindControl("lblUnitNumBd");//人数選択固定表示用

                //人選数のドロップダウンリスト選択はDB参照なし
                //ドロップダウンに設定するオプションかどうか
                if (thisB_COUNT_FLAG.Equals("0")) //人なら
                {
                    // Per person: 1 up to the guest count stored in N_RESERVE_NUM.
                    lblUnitNumBd.Visible = false;

                    //予約時の人数設定値の分をドロップダウンの値に設定する
                    int ReserveNum = (int)drv["N_RESERVE_NUM"];
                    drv2 = new DataTable();
                    drv2.Columns.Add(new DataColumn("Key", typeof(string)));
                    drv2.Columns.Add(new DataColumn("Value", typeof(string)));
                    for (int i = 0; i < ReserveNum; i++)
                    {
                        DataRow drw;
                        drw = drv2.NewRow();
                        drw["Key"] = string.Format("{0:##0}", i + 1);
                        drw["Value"] = string.Format("{0:##0}", i + 1);
                        drv2.Rows.Add(drw);
                    }
                    ddUnitNumBd.DataSource = drv2;
                    ddUnitNumBd.DataBind();

                    if (!"".Equals(thisS_RESERVE_NUM))
                    {
                        for (int i = 0; i < ddUnitNumBd.Items.Count; i++)
                        {
                            if (thisS_RESERVE_NUM.Equals(ddUnitNumBd.Items[i].Text))
                            {
                                ddUnitNumBd.SelectedIndex = i;//選択値を指定
                                break;
                            }
                        }
                    }
                }
                else if (thisB_COUNT_FLAG.Equals("1")) //1オプションなら
                {
                    // Single option: no dropdown, so the fixed lblUnitNumBd text becomes the
                    // quantity on read-back.
                    ddUnitNumBd.Visible = false;
                }
                else if (thisB_COUNT_FLAG.Equals("2"))//個数なら
                {
                    // Per item: whole numbers from min to max inclusive, as in InDataBound.
                    int min = Utility.ToInt(drv["N_USER_MIN_NUM"]);
                    int max = Utility.ToInt(drv["N_USER_MAX_NUM"]);

                    lblUnitNumBd.Visible = false;

                    //最小数から最大数までをドロップダウンの値に設定する
                    drv2.Columns.Add(new DataColumn("Key", typeof(string)));
                    drv2.Columns.Add(new DataColumn("Value", typeof(string)));
                    for (int i = min; i <= max; i++)
                    {
                        DataRow drw;
                        drw = drv2.NewRow();
                        drw["Key"] = string.Format("{0:##0}", i);
                        drw["Value"] = string.Format("{0:##0}", i);
                        drv2.Rows.Add(drw);
                    }
                    ddUnitNumBd.DataSource = drv2;
                    ddUnitNumBd.DataBind();

                    if (!"".Equals(thisS_RESERVE_NUM))
                    {
                        for (int i = 0; i < ddUnitNumBd.Items.Count; i++)
                        {
                            if (thisS_RESERVE_NUM.Equals(ddUnitNumBd.Items[i].Text))
                            {
                                ddUnitNumBd.SelectedIndex = i;//選択値を指定
                                break;
                            }
                        }
                    }
                    // Stored for setBirthSelect, which copies it into S_PRICE_UNIT when the count
                    // type is "2".
                    lblUnitBd.Text = thisS_PRICE_UNIT;
                    lblUnitNumValBd.Text = thisS_PRICE_UNIT;
                }

                //誕生日の場合は、ゼロ円だと非表示にする。
                if ("0".Equals(thisS_DISP_PRICE))
                {
                    // A free present shows no price panel. setBirthSelect still reads the price
                    // labels inside this panel.
                    Panel plSurPriceBd = (Panel)e.Item.FindControl("pnlOptionDispPriceBd");
                    plSurPriceBd.Visible = false;
                }

                //時間帯のドロップダウンリスト選択はDB参照あり
                //ドロップダウンに設定するオプションかどうか
                DataTable dtOptionTimes = null;
                // No time slot: the panel and the dropdown inside it are hidden, so setBirthSelect
                // skips the time check.
                if (thisB_OPTION_TIME.Equals("0"))
                {
                    //時間帯指定なしなら
                    Panel plOptionTimeBd = (Panel)e.Item.FindControl("pnlOptionTimeBd");
                    plOptionTimeBd.Visible = false;//非表示
                    DropDownList ddOptionTimeBd = (DropDownList)e.Item.FindControl("ddOptionTimeBd");
                    ddOptionTimeBd.Visible = true;//表示
                }
                else
                {
                    //時間帯
                    dtOptionTimes = objMitetorOption.GetReservationListBySelected(drchk);
                    // Time slots for this present, preselected by the trimmed earlier text.
                    DropDownList ddOptionTimeBd = (DropDownList)e.Item.FindControl("ddOptionTimeBd");
                    ddOptionTimeBd.DataSource = dtOptionTimes;
                    ddOptionTimeBd.DataBind();

                    if (!"".Equals(thisS_OPTION_TIME_TEXT))
                    {
                        for (int i = 0; i < ddOptionTimeBd.Items.Count; i++)
                        {
                            if (thisS_OPTION_TIME_TEXT.Equals(ddOptionTimeBd.Items[i].Text))
                            {
                                ddOptionTimeBd.SelectedIndex = i;//選択値を指定
                                break;
                            }
                        }
                    }
                }

                //必須項目のイメージ；消すことはありえない。
                DataTable dtSubQuestion = objMitetorOption.GetSubQuestionListBySelected(drchk);
                // Drops answers whose display flag is "0" without advancing the index, as in
                // InDataBound.
                int iNesLoopCount = 0;
                while (iNesLoopCount < dtSubQuestion.Rows.Count)
                {
                    String bdisp = dtSubQuestion.Rows[iNesLoopCount]["B_DISP_FLAG"].ToString();
                    if (bdisp.Equals("0"))
                    {
                        dtSubQuestion.Rows[iNesLoopCount].Delete();
                        dtSubQuestion.Rows[iNesLoopCount].AcceptChanges();
                    }
                    else
                    {
                        iNesLoopCount++;
                    }

                }

                // The required question is hidden when nothing is left to choose or when the
                // present's B_DISP_SUB_QUESTION is "0".
                if (dtSubQuestion.Rows.Count == 0 || thisB_DISP_SUB_QUESTION == "0")
                {
                    Panel plNesQuestionBd = (Panel)e.Item.FindControl("pnlNesQuestionBd");
                    plNesQuestionBd.Visible = false;
                    RadioButtonList rblNesBd = (RadioButtonList)e.Item.FindControl("rblNesQuestionBd");
                    rblNesBd.Visible = false;
                }
                else
                {

                    // The question label takes the present's S_OPTION_DETAIL text.
                    Label lblNesQuestionBd = (Label)e.Item.FindControl("lblNesQuestionBd");
                    lblNesQuestionBd.Text = thisS_OPTION_DETAIL;

                    RadioButtonList rblNesQuestionBd = (RadioButtonList)e.Item.FindControl("rblNesQuestionBd");
                    rblNesQuestionBd.DataSource = dtSubQuestion;
                    rblNesQuestionBd.DataBind();

                    // The earlier answer is restored by exact text match.
                    if (!"".Equals(thisS_NES_QUESTION_TEXT))
                    {
                        for (int i = 0; i < rblNesQuestionBd.Items.Count; i++)
                        {
                            if (thisS_NES_QUESTION_TEXT.Equals(rblNesQuestionBd.Items[i].Text))
                            {
                                rblNesQuestionBd.SelectedIndex = i;//選択値を指定
                                break;
                            }
                        }
                    }
                }

                //その他の必須項目のイメージ；消すことはありえない。
                DataTable dtOthersQuestion = objMitetorOption.GetOthersQuestionListBySelected(drchk);
                // Filters the other questions the same way.
                iNesLoopCount = 0;
                while (iNesLoopCount < dtOthersQuestion.Rows.Count)
                {
                    String bdisp = dtOthersQuestion.Rows[iNesLoopCount]["B_DISP_FLAG"].ToString();
                    if (bdisp.Equals("0"))
                    {
                        dtOthersQuestion.Rows[iNesLoopCount].Delete();
                        dtOthersQuestion.Rows[iNesLoopCount].AcceptChanges();
                    }
                    else
                    {
                        iNesLoopCount++;
                    }

                }

                //0件なら非表示にする。
                if (dtOthersQuestion.Rows.Count == 0)
                {
                    //非表示
                    Panel plOtherQuestionBd = (Panel)e.Item.FindControl("pnlOtherQuestionBd");
                    plOtherQuestionBd.Visible = false;
                    CheckBoxList cblOtherQuestionBd = (CheckBoxList)e.Item.FindControl("cblOtherQuestionBd");
                    cblOtherQuestionBd.Visible = false;
                }
                else
                {
                    CheckBoxList cblOtherQuestionBd = (CheckBoxList)e.Item.FindControl("cblOtherQuestionBd");
                    cblOtherQuestionBd.DataSource = dtOthersQuestion;
                    cblOtherQuestionBd.DataBind();

                    // The same separator handling as dated options: full-width slashes become
                    // commas before the split.
                    thisS_OTHER_QUESTION_TEXT = thisS_OTHER_QUESTION_TEXT.Replace("／", ",");
                    string[] s = thisS_OTHER_QUESTION_TEXT.Split(',');
                    for (iNesLoopCount = 0; iNesLoopCount < cblOtherQuestionBd.Items.Count; iNesLoopCount++)
                    {
                        for (int i = 0; i < s.Length; i++)
                        {
                            if (s[i].Equals(cblOtherQuestionBd.Items[iNesLoopCount].Text))
                            {
                                cblOtherQuestionBd.Items[iNesLoopCount].Selected = true;//選択値を指定
                                break;
                            }
                        }
                    }
                }

            }
        }

        /// <summary>
        /// 選択オプション情報を設定
        /// </summary>
        /// <returns>選択オプション情報</returns>
        private bool setOptionSelect()
        {
            // Reads the dated option controls back into the booking. It returns false if any
            // visible required input is unselected, showing that input's error label, and keeps
            // going so every error label is updated in one pass.
            bool flg = true;
            //選択情報
            string strDisp = "";      //オプション一覧
            string strUnitNum = "";   //人数・個数
            string strNes_id = "";    //必須項目ID
            string strNes_title = "";  //必須項目名
            string strTimeId = "";    //選択ねたID
            string strTimeText = "";   //選択ねた名
            string strOtherId = "";   //その他の必須項目のID
            string strOtherText = ""; //その他の必須項目のテキスト
            //予約時オプションの一覧分回す

            for (int i = 0; i < dlOptionFirst.Controls.Count; i++)
            {
                int Nes = 0;
                // Item i of dlOptionFirst is paired with reserve option i. This holds because
                // ExecBind added one row per reserve option, in order.
                System.Web.UI.WebControls.DataListItem dpItem = (System.Web.UI.WebControls.DataListItem)dlOptionFirst.Controls[i];

                Label lblDate = (Label)dpItem.FindControl("lblDate"); //日付
                // The date label text is read into strDisp, which is not used again in this
                // method.
                strDisp = lblDate.Text;

                FormReserveOption rOption = _arg.getReserveOption(i);

                // The nested list for this date; its items follow the order of the rows ExecBind
                // added to indata.
                DataList dlSecond = (DataList)dpItem.FindControl("dlOptionSecond");

                //Indataのオプションをパターン処理
                for (int j = 0; j < rOption.formOptionList.Count; j++)
                {
                    FormOption option = rOption.getOption(j);
                    // Options flagged "1" on the booking itself are skipped without consuming a
                    // nested item.
                    if (option.B_PRERESERVE_FLAG.Equals("1"))
                    {
                        continue;
                    } 

                    // Nes counts the nested items already matched. It advances only after a match,
                    // so it points at the next unmatched item.
                    DataListItem dt = (DataListItem)dlSecond.Controls[Nes];

                    // When the item's hidden option ID differs, this option had no row in the
                    // nested list (for example, the database flag excluded it). The option is
                    // skipped and the same item is tried with the next option.
                    if (!((Label)dt.FindControl("lblOptionId")).Text.Equals(option.N_OPTION_ID))
                    {
                        continue;
                    }

                    //初期化
                    strUnitNum = "";
                    strNes_id = "";
                    strNes_title = "";
                    strTimeId = "";    //選択ねたID
                    strTimeText = "";   //選択ねた名
                    strOtherId = "";   //その他の必須項目のID
                    strOtherText = ""; //その他の必須項目のテキスト

                    //オプションのオプションID
                    Label lblOptionId = (Label)dt.FindControl("lblOptionId");

                    Label lblCountFlag = (Label)dt.FindControl("hdnCountFlag");
                    // Which control holds the quantity depends on the count type applied in
                    // InDataBound: the dropdown for types "0" and "2", the fixed label for type
                    // "1".
                    DropDownList ddUnitNum = (DropDownList)dt.FindControl("ddUnitNum"); //課金方式毎の入力方法によって取得するフォームが異なるので
                    if (ddUnitNum.Visible)
                    {
                        Label lblErrUnitNum = (Label)dt.FindControl("lblErrUnitNum");

                        //ドロップダウンリストで選択したら
                        if (ddUnitNum.SelectedIndex >= 0)
                        {
                            // Uses the item's Value, which InDataBound set to the same number as
                            // the text.
                            strUnitNum = ddUnitNum.SelectedItem.Value;
                            lblErrUnitNum.Visible = false;
                        }
                        else
                        {
                            // No selection fails validation, but the loop continues so the other
                            // inputs are still checked.
                            flg = false;
                            lblErrUnitNum.Visible = true;
                        }
                    }
                    else
                    {
                        Label lblUnitNum = (Label)dt.FindControl("lblUnitNum"); //課金方式毎の入力方法によって取得するフォームが異なるので
                        //固定したら
                        strUnitNum = lblUnitNum.Text;
                    }
                    Label lblUnitNumVal = (Label)dt.FindControl("lblUnitNumVal"); //価格の時の請求単位

                    //必須項目の
                    Panel plNesQuestion = (Panel)dt.FindControl("pnlNesQuestion");
                    // The radio list is found inside its panel. Its Visible reflects the hiding
                    // done in InDataBound.
                    RadioButtonList rblNesQuestion = (RadioButtonList)plNesQuestion.FindControl("rblNesQuestion");
                    Label lblNesQuestion = (Label)plNesQuestion.FindControl("lblNesQuestion");

                    //表示されたら(設定がなければ表示のないのでif文で囲っている)
                    if (rblNesQuestion.Visible)
                    {
                        //必須項目を取得
                        Label lblErrNesQue = (Label)dt.FindControl("lblErrNesQuestion"); //必須項目有無エラー
                        //ラジオボタンリストで項目が取得できたら
                        if (rblNesQuestion.SelectedIndex >= 0)
                        {
                            // Both the answer ID (Value) and its text are kept. The text is what
                            // InDataBound matches against on a later visit.
                            strNes_id = rblNesQuestion.Items[rblNesQuestion.SelectedIndex].Value;
                            strNes_title = rblNesQuestion.Items[rblNesQuestion.SelectedIndex].Text;
                            lblErrNesQue.Visible = false;
                        }
                        else
                        {
                            flg = false;
                            lblErrNesQue.Visible = true;

                        }
                    }

                    //時間帯の
                    Panel plOptionTime = (Panel)dt.FindControl("pnlOptionTime");
                    // The time dropdown is read through its panel, so a hidden panel skips the
                    // time check.
                    DropDownList ddOptionTime = (DropDownList)plOptionTime.FindControl("ddOptionTime");
                    Label lblOptionTime = (Label)dt.FindControl("lblOptionTime");

                    //表示されたら(設定がなければ表示のないのでif文で囲っている)
                    if (ddOptionTime.Visible)
                    {
                        Label lblErrOptTime = (Label)dt.FindControl("lblErrOptionTime");
                        //時間フォームが設定された場合
                        if (ddOptionTime.SelectedIndex >= 0)
                        {
                            // Keeps the slot's Value as the ID and its Text for display and later
                            // preselection.
                            strTimeId = ddOptionTime.SelectedItem.Value;
                            strTimeText = ddOptionTime.SelectedItem.Text;
                            lblErrOptTime.Visible = false;
                        }
                        else
                        {
                            flg = false;
                            lblErrOptTime.Visible = true;

                        }
                    }

                    //その他の必須は表示のないのでif文で囲っている（常に表示）
                    //チェックボックスの
                    Panel plOtherQuestion = (Panel)dt.FindControl("pnlOtherQuestion");
                    // Checkbox answers are optional: no selection is not an error.
                    CheckBoxList cblOtherQuestion = (CheckBoxList)plOtherQuestion.FindControl("cblOtherQuestion");

                    //表示されたら(設定がなければ表示のないのでif文で囲っている)
                    if (cblOtherQuestion.Visible)
                    {
                        //チェック項目を格納する
                        for (int k = 0; k < cblOtherQuestion.Items.Count; k++)
                        {
                            //checkbox のcheckedを読み取って、指定されたオプションを取得する。
                            if (cblOtherQuestion.Items[k].Selected)
                            {
                                // Joins ticked items with commas, IDs and texts in step. For
                                // example, values "3" and "7" give "3,7".
                                if (strOtherId.Length > 0)
                                {
                                    strOtherId += ",";
                                    strOtherText += ",";
                                }
                                strOtherId += cblOtherQuestion.Items[k].Value;
                                strOtherText += cblOtherQuestion.Items[k].Text;
                            }
                        }
                    }
                    //本同士の更新の為、strにコピー
                    option.B_COUNT_FLAG = lblCountFlag.Text; //課金方式
                    option.N_RESERVE_NUM = strUnitNum; //選択値セット
                    // The price unit is stored only for count type "2"; other types keep their
                    // earlier S_PRICE_UNIT.
                    if ("2".Equals(option.B_COUNT_FLAG)) option.S_PRICE_UNIT = lblUnitNumVal.Text; //課金方式が個数の場合
                    option.S_NES_QUESTION_TITLE = lblNesQuestion.Text; //必須項目の右After
                    option.N_NES_QUESTION_ID = strNes_id; //必須項目
                    option.S_NES_QUESTION_TEXT = strNes_title; //必須項目
                    option.N_OPTION_TIME_ID = strTimeId; //時間帯指定があれば
                    option.S_OPTION_TIME_TITLE = lblOptionTime.Text; //時間帯指定があれば名
                    option.S_OPTION_TIME_TEXT = strTimeText; //時間帯指定があれば
                    option.S_OTHER_QUESTION_ID = strOtherId; //その他の必須項目のID
                    option.S_OTHER_QUESTION_TEXT = strOtherText; //その他の必須項目のテキスト
                    // Moves on to the next nested item only after this option was matched and
                    // saved.
                    Nes += 1;
                }
            }

            return flg;
        }

        /// <summary>
        /// 選択オプション情報を設定
        /// </summary>
        /// <returns>選択オプション情報</returns>
        private bool setBirthSelect()
        {
            // Reads each birthday present item back into a new FormOption and replaces the entry
            // with the same ID in birthdayOptionList. Like setOptionSelect, it returns false if a
            // visible required input is unselected.
            bool flg = true;
            // Items are read in DataList order. Each is matched to the booking by its hidden
            // option ID, not by position.
            for (int i = 0; i < dlBirthFirst.Controls.Count; i++)
            {

                //選択情報
                string strOpIdBd = "";      //オプションID
                string strOpNameBd = "";    //オプション名
                string strSurBd = "";  //誕生日の場合
                string strDispPriceBd = ""; //誕生日の場合
                string strUnitNumBd = "";    //人数・個数
                string strNes_idBd = "";    //必須項目ID
                string strNes_titleBd = "";  //必須項目名
                string strTimeIdBd = "";    //選択ねたID
                string strTimeTextBd = "";   //選択ねた名
                string strOtherIdBd = "";   //その他の必須項目のID
                string strOtherTextBd = ""; //その他の必須項目のテキスト

                // One DataList item per birthday row bound in ExecBind.
                System.Web.UI.WebControls.DataListItem dpItem = (System.Web.UI.WebControls.DataListItem)dlBirthFirst.Controls[i];

                //オプションのオプションID
                Label lblOptionIdBd = (Label)dpItem.FindControl("hdnOptionIDBd");
                // The hidden ID label decides which list entry this item replaces.
                strOpIdBd = lblOptionIdBd.Text;

                //誕生日
                Label lblOptionNameBd = (Label)dpItem.FindControl("lblOptionNameBd");
                strOpNameBd = lblOptionNameBd.Text;

                //誕生日
                Panel plSupPriceBd = (Panel)dpItem.FindControl("pnlOptionDispPriceBd");
                Label lblSurPriceBd = (Label)plSupPriceBd.FindControl("lblOptionDispPriceBd");
                // The display and base prices are read from labels inside the price panel, even
                // when InDataBoundBirth hid it for a zero price.
                strDispPriceBd = lblSurPriceBd.Text;
                Label lblBasePriceBd = (Label)plSupPriceBd.FindControl("hdnBasePriceBd");
                strSurBd = lblBasePriceBd.Text;

                //課金方式毎の入力方法によって取得するフォームが異なるので
                Label lblCountFlagBd = (Label)dpItem.FindControl("hdnCountFlagBd");
                DropDownList ddUnitNumBd = (DropDownList)dpItem.FindControl("ddUnitNumBd"); //課金方式毎の入力方法によって取得するフォームが異なるので
                // A visible dropdown means count type "0" or "2"; otherwise the fixed label gives
                // the quantity.
                if (ddUnitNumBd.Visible)
                {
                    Label lblErrUnitNumBd = (Label)dpItem.FindControl("lblErrUnitNumBd");

                    //ドロップダウンリストで選択したら
                    if (ddUnitNumBd.SelectedIndex >= 0)
                    {
                        // The selected Value is the quantity as plain digits.
                        strUnitNumBd = ddUnitNumBd.SelectedItem.Value;
                        lblErrUnitNumBd.Visible = false;
                    }
                    else
                    {
                        // Missing selection: flg turns false and this item's error label is shown.
                        flg = false;
                        lblErrUnitNumBd.Visible = true;
                    }
                }
                else
                {
                    Label lblUnitNumBd = (Label)dpItem.FindControl("lblUnitNumBd"); //課金方式毎の入力方法によって取得するフォームが異なるので
                    //固定したら
                    strUnitNumBd = lblUnitNumBd.Text;
                }
                Label lblUnitNumValBd = (Label)dpItem.FindControl("lblUnitNumValBd"); //価格の時の請求単位

                //必須項目の
                Panel plNesQuestionBd = (Panel)dpItem.FindControl("pnlNesQuestionBd");
                // Validated only when InDataBoundBirth left the required question visible.
                RadioButtonList rblNesQuestionBd = (RadioButtonList)plNesQuestionBd.FindControl("rblNesQuestionBd");
                Label lblNesQuestionBd = (Label)plNesQuestionBd.FindControl("lblNesQuestionBd");

                //表示されたら(設定がなければ表示のないのでif文で囲っている)
                if (rblNesQuestionBd.Visible)
                {
                    //必須項目を取得
                    Label lblErrNesQueBd = (Label)dpItem.FindControl("lblErrNesQuestionBd"); //必須項目有無エラー
                    //ラジオボタンリストで項目が取得できたら
                    if (rblNesQuestionBd.SelectedIndex >= 0)
                    {
                        // Keeps the selected answer's ID and text.
                        strNes_idBd = rblNesQuestionBd.Items[rblNesQuestionBd.SelectedIndex].Value;
                        strNes_titleBd = rblNesQuestionBd.Items[rblNesQuestionBd.SelectedIndex].Text;
                        lblErrNesQueBd.Visible = false;
                    }
                    else
                    {
                        flg = false;
                        lblErrNesQueBd.Visible = true;

                    }
                }

                //時間帯の
                Panel plOptionTimeBd = (Panel)dpItem.FindControl("pnlOptionTimeBd");
                // Validated only when the present has time slots.
                DropDownList ddOptionTimeBd = (DropDownList)plOptionTimeBd.FindControl("ddOptionTimeBd");
                Label lblOptionTimeBd = (Label)dpItem.FindControl("lblOptionTimeBd");

                //表示されたら(設定がなければ表示のないのでif文で囲っている)
                if (ddOptionTimeBd.Visible)
                {
                    Label lblErrOptTimeBd = (Label)dpItem.FindControl("lblErrOptionTimeBd"); //時間帯指定
                    //時間フォームが設定された場合
                    if (ddOptionTimeBd.SelectedIndex >= 0)
                    {
                        // The time slot's Value and Text are stored separately.
                        strTimeIdBd = ddOptionTimeBd.SelectedItem.Value;
                        strTimeTextBd = ddOptionTimeBd.SelectedItem.Text;
                        lblErrOptTimeBd.Visible = false;
                    }
                    else
                    {
                        flg = false;
                        lblErrOptTimeBd.Visible = true;
                    }
                }

                //チェックボックスの
                Panel plOtherQuestionBd = (Panel)dpItem.FindControl("pnlOtherQuestionBd");
                CheckBoxList cblOtherQuestionBd = (CheckBoxList)plOtherQuestionBd.FindControl("cblOtherQuestionBd");

                //表示されたら(設定がなければ表示のないのでif文で囲っている)
                if (cblOtherQuestionBd.Visible)
                {
                    //チェック項目を格納する
                    for (int k = 0; k < cblOtherQuestionBd.Items.Count; k++)
                    {
                        //checkbox のcheckedを読み取って、指定されたオプションを取得する。
                        if (cblOtherQuestionBd.Items[k].Selected)
                        {
                            if (strOtherIdBd.Length > 0)
                            {
                                strOtherIdBd += ",";
                                strOtherTextBd += ",";
                            }
                            strOtherIdBd += cblOtherQuestionBd.Items[k].Value;
                            strOtherTextBd += cblOtherQuestionBd.Items[k].Text;
                        }
                    }
                }

                //本同士の更新の為、strにコピー
                FormOption opData = new FormOption();
                opData.N_OPTION_ID = strOpIdBd; //オプションID
                opData.S_OPTION_NAME = strOpNameBd; //オプション名
                // Commas are stripped from both prices so that a formatted value such as "1,000"
                // is saved as "1000".
                opData.N_BASE_PRICE = strSurBd.Replace(",", ""); //下限価格
                opData.N_DISP_PRICE = strDispPriceBd.Replace(",", ""); //表示価格
                opData.B_COUNT_FLAG = lblCountFlagBd.Text; //課金方式
                opData.N_RESERVE_NUM = strUnitNumBd; //選択値セット
                // The price unit is set only for count type "2", as with dated options.
                if ("2".Equals(opData.B_COUNT_FLAG)) opData.S_PRICE_UNIT = lblUnitNumValBd.Text; //課金方式が個数の場合
                opData.S_NES_QUESTION_TITLE = lblNesQuestionBd.Text; //必須項目の右After
                opData.N_NES_QUESTION_ID = strNes_idBd; //必須項目
                opData.S_NES_QUESTION_TEXT = strNes_titleBd; //必須項目
                opData.N_OPTION_TIME_ID = strTimeIdBd; //時間帯指定があれば
                opData.S_OPTION_TIME_TITLE = lblOptionTimeBd.Text; //時間帯指定があれば名
                opData.S_OPTION_TIME_TEXT = strTimeTextBd; //時間帯指定があれば
                opData.S_OTHER_QUESTION_ID = strOtherIdBd; //その他の必須項目のID
                opData.S_OTHER_QUESTION_TEXT = strOtherTextBd; //その他の必須項目のテキスト

                // The first entry with the same ID is replaced. If none matches, the read-back
                // data is dropped and the list is unchanged.
                for (int j = 0; j < _arg.birthdayOptionList.Count; j++)
                {
                    // 差し替え対象の場合は差し替え
                    FormOption option = _arg.getBridtdayOption(j);
                    if (opData.N_OPTION_ID.Equals(option.N_OPTION_ID))
                    {
                        _arg.birthdayOptionList[j] = opData;
                        break;
                    }
                }
            }
            // true only when every visible required input on every birthday item had a selection.
            return flg;
        }

        /// <summary>
        ///  確定ボタンクリック イベント
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btNext_Click(object sender, System.EventArgs e)
        {
            // 予約情報を変数にセット
            string wQuery = hdnFormReserve.Text;
            // The booking is rebuilt from the text ExecBind serialized on the first request. The
            // controls are read into this restored object.
            FormReserveSerializer fs = new FormReserveSerializer();
            _arg = fs.Deserialize(wQuery); //予約情報データを展開して、

            // The reservation number and time limit are restored into the fields the next page can
            // read after the transfer.
            _reserveno = hdnReserveNo.Text; //予約No

            // limitTime returns this value after the transfer.
            strLimitTime = this.hdnLimitTime.Text;

            //選択された状態を取得する。
            bool rtVal1 = setOptionSelect();
            // Both methods are called before the check, so the error labels on dated and birthday
            // items are all updated in the same postback.
            bool rtVal2 = setBirthSelect();
            //必須項目でエラーだったら処理を止める
            if(!rtVal1 || !rtVal2)
            {
                // Returning renders this page again with the error labels that were turned on.
                return;
            }

            // Server.Transfer keeps this page as Context.Handler, so the confirmation page can
            // read _arg, _reserveno and limitTime, the way Page_Load reads OptionChgFirst.
            Server.Transfer("OptionChgConf.aspx");

        }
    }
}
