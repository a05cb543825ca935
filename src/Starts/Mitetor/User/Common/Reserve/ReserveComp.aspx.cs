/*
 * Finishes a reservation after the confirmation page hands off, then shows the reservation number
 * and site links. Page_Load accepts only a first request transferred from ReserveConf, takes that
 * page's form data, and calls ExecBind. ExecBind checks stock, builds a DataSet of reservation,
 * mail-preference, option, enquete and birthday tables, and submits it through the business
 * Reserve class. Its result fills the labels that Page_Load then copies into the two affiliate
 * link controls. SetComLink and ExecBind both branch on the session's header kind, so the page
 * depends on that session value being present.
 */
using System;
using System.Configuration;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.User.Common.include;

namespace Starts.Mitetor.User.Common.Reserve
{
    /// <summary>
    /// ReserveComp の概要の説明です。
    /// </summary>
    public class ReserveComp : System.Web.UI.Page
    {
        /// <summary>
        /// Posts back to this page; its handler only moves on to ReserveInfo.aspx and never submits
        /// the reservation again.
        /// </summary>
        protected System.Web.UI.WebControls.Button btnReserveConf;
        protected System.Web.UI.WebControls.Label lblReserveNo;
        protected System.Web.UI.WebControls.Label lblFacilityName;
        /// <summary>
        /// Text and target are chosen by SetComLink from the session's header kind.
        /// </summary>
        protected System.Web.UI.WebControls.HyperLink hlCom;
        /// <summary>
        /// ExecBind fills this for kinds "H", "O" and "R" only; any other kind leaves it as the
        /// markup defines it.
        /// </summary>
        protected System.Web.UI.WebControls.HyperLink hlEmail;

        /// <summary>
        /// Replaced by ReserveConf's instance during a valid transfer; the default empty instance
        /// is only left in place when the request is rejected.
        /// </summary>
        public FormReserve _arg = new FormReserve();

        #region Page_Load
        /// <summary>
        /// Page_Load
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Page_Load(object sender, System.EventArgs e)
        {
            //セッション切れエラー対応（予約、気になるページ共通）
            if (Session["SSHEADKIND"] == null)
            {
                // Response.Redirect ends the response, so later code never reads the missing
                // session value here.
                Response.Redirect("http://www.travel-portal.example/");
            }

            //２重登録防止用
            if (!IsPostBack)
            {
                //エラーページの事もあるからwhere条件風にやる
                if (Context.Handler is Starts.Mitetor.User.Common.Reserve.ReserveConf)
                {
                    // During Server.Transfer, Context.Handler is the ReserveConf instance that
                    // made the transfer, so its public field still holds the data the user
                    // confirmed.
                    ReserveConf pg = (ReserveConf)Context.Handler;
                    _arg = pg._arg;

                    _arg.Dump();

                    // ExecBind returns false when stock is gone or when Submit reports a refusal;
                    // the refusal cases have already transferred to their own error pages.
                    if (!ExecBind())
                    {
                        // The session can expire between the start of the request and this point,
                        // so the value is checked again before choosing where to send the user.
                        if (Session["SSHEADKIND"] == null)
                        {
                            Response.Redirect("http://www.travel-portal.example/");
                        }
                        else
                        {
                            Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
                        }
                    }

                    // These assignments read labels that ExecBind fills, so they must stay after
                    // that call; the FindControl results are cast without a null check, so the
                    // markup must declare both controls with these IDs.
                    IncAffiliateHtlLink affHtlLink = (IncAffiliateHtlLink)FindControl("affHtlLink");
                    affHtlLink.FacilityName = lblFacilityName.Text;
                    affHtlLink.ReserveNo = lblReserveNo.Text;
                    // Last name comes before first name with no separator; both session entries
                    // must exist or ToString fails.
                    affHtlLink.LFName = Session["SSMEMBERLNAME"].ToString() + Session["SSMEMBERFNAME"].ToString();
                    affHtlLink.FacilityId = _arg.formbase.N_FACILITY_ID;
                    // Room count and stay count come as strings and must parse as integers.
                    affHtlLink.RoomNum = int.Parse(_arg.formbase.N_ROOM_NUM);
                    affHtlLink.StayCount = int.Parse(_arg.formbase.N_STAY_COUNT);

                    // Gets the same facility, number and name as the other affiliate control but
                    // no facility ID or counts.
                    IncAffiliateOsnLink affOsnLink = (IncAffiliateOsnLink)FindControl("affOsnLink");
                    affOsnLink.FacilityName = lblFacilityName.Text;
                    affOsnLink.ReserveNo = lblReserveNo.Text;
                    affOsnLink.LFName = Session["SSMEMBERLNAME"].ToString() + Session["SSMEMBERFNAME"].ToString();
                }
                else
                {
                    // Reached when the page is requested directly or from any page other than
                    // ReserveConf, so no reservation is submitted.
                    Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
                }

                // Runs for the transferred request and for the rejected one, because the redirect
                // above ends the response before this line.
                SetComLink();
            }

        }
        #endregion

        #region SetComLink
        /// <summary>
        /// SetComLink
        /// </summary>
        private void SetComLink()
        {
            string headKind = Session["SSHEADKIND"].ToString(); //ホテル予約:"H" 温泉予約:"O" リゾート予約:"R"
            // "H" and "O" have their own branches; every other value, including unknown ones, gets
            // the resort link.
            if (headKind.Equals("H"))
            {
                this.hlCom.Text = "ホテル予約";
                this.hlCom.NavigateUrl = "http://www.travel-portal.example/hotel/";
            }
            else if (headKind.Equals("O"))
            {
                this.hlCom.Text = "温泉予約";
                this.hlCom.NavigateUrl = "http://www.travel-portal.example/onsen/";
            }
            else
            {
                this.hlCom.Text = "リゾート予約";
                this.hlCom.NavigateUrl = "http://www.travel-portal.example/resort/";
            }
        }
        #endregion

        #region ExecBind
        /// <summary>
        /// ExecBind
        /// </summary>
        private bool ExecBind()
        {
            //予約完了案内のページ向け問い合わせメールアドレスをセットする
            string headKind = Session["SSHEADKIND"].ToString(); //ホテル予約:"H" 温泉予約:"O" リゾート予約:"R"
            // "O" and "R" share one inquiry address; only "H" has its own.
            if (headKind.Equals("H"))
            {
                hlEmail.NavigateUrl = "mailto:hotel@travel-portal.example";
                hlEmail.Text = "hotel@travel-portal.example";
            }
            else if (headKind.Equals("O") || headKind.Equals("R"))
            {
                hlEmail.NavigateUrl = "mailto:onsen@travel-portal.example";
                hlEmail.Text = "onsen@travel-portal.example";
            }

            #region 変数定義
            DateTime date;
            #endregion

            // An eight-character value is read as a four-digit year, two-digit month and two-digit
            // day; any other length goes to DateTime.Parse with the server's culture.
            if (_arg.formbase.D_RESERVE_DATE.Length == 8)
            {
                string dateText = _arg.formbase.D_RESERVE_DATE;
                date = new DateTime(int.Parse(dateText.Substring(0, 4)), int.Parse(dateText.Substring(4, 2)), int.Parse(dateText.Substring(6, 2)));
            }
            else
            {
                date = DateTime.Parse(_arg.formbase.D_RESERVE_DATE);
            }

            Starts.Mitetor.TravelBusiness.Stock stock = new Stock();
            // Checks stock for the plan, date, room count and stay length before anything is
            // built; returning false here makes Page_Load redirect to the general reservation
            // error.
            if (!stock.Exist(int.Parse(_arg.formbase.N_PLAN_ID), date, int.Parse(_arg.formbase.N_ROOM_NUM), int.Parse(_arg.formbase.N_STAY_COUNT)))
            {
                return false;
            }

            Starts.Mitetor.TravelBusiness.Reserve rsv = new Starts.Mitetor.TravelBusiness.Reserve();

            #region RESERVE
            // Column names carry a table prefix that matches each DataTable's name; columns that
            // are never set below stay DBNull in the row.
            DataTable rsvTable = new DataTable("RESERVE");
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_UPDATE_USER_ID", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_UPDATE_USER_TYPE", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_N_FACILITY_ID", typeof(int)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_N_STAY_COUNT", typeof(int)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_N_ROOM_ID", typeof(int)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_N_PLAN_ID", typeof(int)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_N_ROOM_NUM", typeof(int)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_N_MEN_NUM", typeof(int)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_N_WOMEN_NUM", typeof(int)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_B_CHILD", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_CHECKIN_DATE", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_CHECKIN_TIME", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_ACCESS_TYPE", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_UNIQUE_ID", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_FIRSTNAME", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_LASTNAME", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_FIRSTNAME_PRON", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_LASTNAME_PRON", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_TEL", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_ZIP_CODE", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_ADDRESS1", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_ADDRESS2", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_ADDRESS3", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_ADDRESS4", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_N_AGE", typeof(int)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_SEX", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_JOB_ID", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_EMAIL", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_B_MOBILE_FLAG", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_FREE_ANSWER1", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_FREE_ANSWER2", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_FREE_ANSWER3", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_FREE_ANSWER4", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_FREE_ANSWER5", typeof(string)));
            rsvTable.Columns.Add(new DataColumn("RESERVE_S_COOKIE_ID", typeof(string)));
            #endregion

            #region OPTION
            // One row is added per option per lodging date, taken from the nested lists in _arg.
            DataTable optTable = new DataTable("OPTION");
            optTable.Columns.Add(new DataColumn("OPTION_S_LODGING_DATE", typeof(string)));
            optTable.Columns.Add(new DataColumn("OPTION_N_OPTION_ID", typeof(int)));
            optTable.Columns.Add(new DataColumn("OPTION_N_COUNT", typeof(int)));
            optTable.Columns.Add(new DataColumn("OPTION_S_RESERVATION_TIME", typeof(string)));
            optTable.Columns.Add(new DataColumn("OPTION_S_SUB_QUESTION_ANSWER", typeof(string)));
            optTable.Columns.Add(new DataColumn("OPTION_S_OTHERS_ANSWER", typeof(string)));
            #endregion

            #region BIRTHDAY
            // Rows here always take the reservation's check-in date as their lodging date.
            DataTable bdTable = new DataTable("BIRTHDAY");
            bdTable.Columns.Add(new DataColumn("BIRTHDAY_N_COUNT", typeof(int)));
            bdTable.Columns.Add(new DataColumn("BIRTHDAY_N_OPTION_ID", typeof(int)));
            bdTable.Columns.Add(new DataColumn("BIRTHDAY_S_LODGING_DATE", typeof(string)));
            bdTable.Columns.Add(new DataColumn("BIRTHDAY_S_OTHERS_ANSWER", typeof(string)));
            bdTable.Columns.Add(new DataColumn("BIRTHDAY_S_RESERVATION_TIME", typeof(string)));
            bdTable.Columns.Add(new DataColumn("BIRTHDAY_S_SUB_QUESTION_ANSWER", typeof(string)));
            #endregion

            #region ENQUETE
            // One row per enquete question; ENQUETE_S_FREE_TEXT is always written as an empty
            // string.
            DataTable emTable = new DataTable("ENQUETE");
            emTable.Columns.Add(new DataColumn("ENQUETE_N_ENQUETE_ID", typeof(int)));
            emTable.Columns.Add(new DataColumn("ENQUETE_S_ENQUETE_ANSWER_TEXT", typeof(string)));
            emTable.Columns.Add(new DataColumn("ENQUETE_N_ENQUETE_CHOICE_ID", typeof(int)));
            emTable.Columns.Add(new DataColumn("ENQUETE_S_FREE_TEXT", typeof(string)));
            #endregion

            #region DM
            // Holds exactly one row with the member's mail and postal preferences.
            DataTable dmTable = new DataTable("DM");
            dmTable.Columns.Add(new DataColumn("DM_B_MAIL_FLAG", typeof(string)));
            dmTable.Columns.Add(new DataColumn("DM_B_POSTAL_FLAG", typeof(string)));
            #endregion

            // Numeric form strings are parsed here, so any non-numeric ID, count or age throws
            // before anything is submitted.
            DataRow rsvRow = rsvTable.NewRow();
            rsvRow["RESERVE_N_FACILITY_ID"] = int.Parse(_arg.formbase.N_FACILITY_ID);
            rsvRow["RESERVE_S_CHECKIN_DATE"] = date.ToString("yyyy/MM/dd");
            rsvRow["RESERVE_N_PLAN_ID"] = int.Parse(_arg.formbase.N_PLAN_ID);
            rsvRow["RESERVE_N_ROOM_NUM"] = int.Parse(_arg.formbase.N_ROOM_NUM);
            rsvRow["RESERVE_N_STAY_COUNT"] = int.Parse(_arg.formbase.N_STAY_COUNT);

            rsvRow["RESERVE_N_ROOM_ID"] = int.Parse(_arg.formsupplement.N_ROOM_ID);
            rsvRow["RESERVE_N_MEN_NUM"] = int.Parse(_arg.formsupplement.N_MEN_NUM);
            rsvRow["RESERVE_N_WOMEN_NUM"] = int.Parse(_arg.formsupplement.N_WOMEN_NUM);
            rsvRow["RESERVE_B_CHILD"] = _arg.formsupplement.B_CHILD_FLAG;
            rsvRow["RESERVE_S_CHECKIN_TIME"] = _arg.formsupplement.S_CHECKIN_TIME;
            rsvRow["RESERVE_S_UNIQUE_ID"] = _arg.formbase.S_MEMBER_ID;
            rsvRow["RESERVE_S_LASTNAME"] = _arg.formmember.S_LASTNAME;
            rsvRow["RESERVE_S_LASTNAME_PRON"] = _arg.formmember.S_LASTNAME_PRON;
            rsvRow["RESERVE_S_FIRSTNAME"] = _arg.formmember.S_FIRSTNAME;
            rsvRow["RESERVE_S_FIRSTNAME_PRON"] = _arg.formmember.S_FIRSTNAME_PRON;
            // Joins the phone parts with hyphens; for example parts "03", "1234" and "5678" give
            // "03-1234-5678", and empty parts still leave the hyphens.
            rsvRow["RESERVE_S_TEL"] = String.Format("{0}-{1}-{2}",
                _arg.formmember.S_TEL1, _arg.formmember.S_TEL2, _arg.formmember.S_TEL3);
            rsvRow["RESERVE_S_ZIP_CODE"] = String.Format("{0}-{1}",
                _arg.formmember.S_ZIP_CODE1, _arg.formmember.S_ZIP_CODE2);

            rsvRow["RESERVE_S_ADDRESS1"] = _arg.formmember.S_ADDRESS1;
            rsvRow["RESERVE_S_ADDRESS2"] = _arg.formmember.S_ADDRESS2;
            rsvRow["RESERVE_S_ADDRESS3"] = _arg.formmember.S_ADDRESS3;
            rsvRow["RESERVE_S_ADDRESS4"] = _arg.formmember.S_ADDRESS4;
            rsvRow["RESERVE_N_AGE"] = int.Parse(_arg.formmember.N_AGE);
            rsvRow["RESERVE_S_SEX"] = _arg.formmember.B_SEX;
            rsvRow["RESERVE_S_JOB_ID"] = _arg.formmember.N_JOB_ID;
            rsvRow["RESERVE_S_EMAIL"] = _arg.formmember.S_EMAIL;
            // The mobile flag is fixed at "0", and the update user type is fixed at "U" with the
            // member ID as the updating user.
            rsvRow["RESERVE_B_MOBILE_FLAG"] = "0";
            rsvRow["RESERVE_S_UPDATE_USER_ID"] = _arg.formbase.S_MEMBER_ID;
            rsvRow["RESERVE_S_UPDATE_USER_TYPE"] = "U";
            rsvRow["RESERVE_S_ACCESS_TYPE"] = _arg.formsupplement.N_TRAFFIC_ID;

            // Written before the question loop, so a question whose answer ID is 5 overwrites this
            // value.
            rsvRow["RESERVE_S_FREE_ANSWER5"] = _arg.formsupplement.N_FREE_ANSWER5;

            // Stored as the raw session object; when the entry is absent the column receives null.
            rsvRow["RESERVE_S_COOKIE_ID"] = Session["SSREFCOOKIEID"];

            FormQuestion questionForm;
            int i = 0;
            // Removes the trailing "1", leaving the prefix "RESERVE_S_FREE_ANSWER" to which an
            // answer number is appended.
            string freeAnswerColumnPrefix = "RESERVE_S_FREE_ANSWER1".Substring(0, "RESERVE_S_FREE_ANSWER1".Length - 1);
            // Reads questions by index from 0 up to the first index for which getQuestion returns
            // null.
            while ((questionForm = _arg.getQuestion(i)) != null)
            {
                // The answer ID picks the column: an ID of 3 writes the answer name into
                // RESERVE_S_FREE_ANSWER3; only numbers 1 to 5 match existing columns.
                rsvRow[freeAnswerColumnPrefix + Starts.Mitetor.Common.User.Utility.ToInt(questionForm.N_ANSWER_ID).ToString()] = questionForm.S_ANSWER_NAME;
                i++;
            }

            // The row is added only after every field is set, because all values above go into the
            // detached row first.
            rsvTable.Rows.Add(rsvRow);

            DataRow dmRow = dmTable.NewRow();
            dmRow["DM_B_MAIL_FLAG"] = _arg.formmember.B_DM_MAIL;
            dmRow["DM_B_POSTAL_FLAG"] = _arg.formmember.B_DM_POSTAL;
            dmTable.Rows.Add(dmRow);

            #region ENQUETEテーブル

            // The count is read once and each index is fetched through getEnquete.
            int enqueteCount = _arg.enqueteList.Count;
            FormQuestion eForm;
            for (int ii = 0; ii < enqueteCount; ii++)
            {
                eForm = _arg.getEnquete(ii);

                DataRow emRow = emTable.NewRow();
                // An empty answer ID is stored as choice 0; any other value is a string that the
                // int column converts, so it must be numeric.
                emRow["ENQUETE_N_ENQUETE_ID"] = eForm.N_QUESTION_ID;
                //記入欄のみで必須にしていないと回答が無い場合がある
                if ("".Equals(eForm.N_ANSWER_ID))
                    emRow["ENQUETE_N_ENQUETE_CHOICE_ID"] = 0;
                else
                    emRow["ENQUETE_N_ENQUETE_CHOICE_ID"] = eForm.N_ANSWER_ID;
                emRow["ENQUETE_S_ENQUETE_ANSWER_TEXT"] = eForm.S_ANSWER_NAME;
                emRow["ENQUETE_S_FREE_TEXT"] = "";
                emTable.Rows.Add(emRow);
            }

            #endregion

            #region OPTIONテーブル

            // Two levels are flattened: each reserve option carries its own check-in date and a
            // list of options for that date.
            int optCount = _arg.reserveOptionList.Count;
            FormReserveOption rForm;
            FormOption optForm;
            for (int ii = 0; ii < optCount; ii++)
            {
                rForm = _arg.getReserveOption(ii);
                int optionCount = rForm.formOptionList.Count;
                for (int jj = 0; jj < optionCount; jj++)
                {
                    optForm = rForm.getOption(jj);

                    DataRow optRow = optTable.NewRow();
                    optRow["OPTION_S_LODGING_DATE"] = rForm.D_CHECKIN_DATE;
                    optRow["OPTION_N_OPTION_ID"] = int.Parse(optForm.N_OPTION_ID);
                    optRow["OPTION_N_COUNT"] = int.Parse(optForm.N_RESERVE_NUM);
                    optRow["OPTION_S_RESERVATION_TIME"] = optForm.S_OPTION_TIME_TEXT;
                    optRow["OPTION_S_SUB_QUESTION_ANSWER"] = optForm.S_NES_QUESTION_TEXT;
                    // Every comma in the free-text answer is replaced with a full-width slash
                    // before storage.
                    optRow["OPTION_S_OTHERS_ANSWER"] = optForm.S_OTHER_QUESTION_TEXT.Replace(",", "／");
                    optTable.Rows.Add(optRow);
                }
            }

            #endregion

            #region BIRTHDAYテーブル

            // Birthday options are read from their own list and get the same comma replacement as
            // ordinary options.
            int bridtdayCount = this._arg.birthdayOptionList.Count;
            FormOption bridtdayOptForm;
            for (int ii = 0; ii < bridtdayCount; ii++)
            {
                bridtdayOptForm = this._arg.getBridtdayOption(ii);

                DataRow optRow = bdTable.NewRow();
                optRow["BIRTHDAY_S_LODGING_DATE"] = date.ToString("yyyy/MM/dd");
                optRow["BIRTHDAY_N_OPTION_ID"] = int.Parse(bridtdayOptForm.N_OPTION_ID);
                optRow["BIRTHDAY_N_COUNT"] = int.Parse(bridtdayOptForm.N_RESERVE_NUM);
                optRow["BIRTHDAY_S_RESERVATION_TIME"] = bridtdayOptForm.S_OPTION_TIME_TEXT;
                optRow["BIRTHDAY_S_SUB_QUESTION_ANSWER"] = bridtdayOptForm.S_NES_QUESTION_TEXT;
                optRow["BIRTHDAY_S_OTHERS_ANSWER"] = bridtdayOptForm.S_OTHER_QUESTION_TEXT.Replace(",", "／"); ;
                bdTable.Rows.Add(optRow);
            }

            #endregion

            #region 値の設定
            // All five tables are always added, including empty ones, so Submit receives the same
            // set of tables every time.
            DataSet ds = new DataSet();

            ds.Tables.Add(rsvTable);
            ds.Tables.Add(dmTable);
            ds.Tables.Add(optTable);
            ds.Tables.Add(emTable);
            ds.Tables.Add(bdTable);
            #endregion

            // Submit returns either the new reservation number or a status text; the three texts
            // compared below are the refusal cases this page handles.
            string reserveNo = rsv.Submit(ds);

            // The facility name is set before the refusal checks, so it is filled on every path
            // that reaches Submit.
            lblFacilityName.Text = _arg.formbase.S_FACILITY_NAME;
            // Each refusal sends the user to its own error page with Server.Transfer, which ends
            // the current response.
            if (reserveNo.Equals("ブラックリスト状態が ｢利用停止｣ "))
            {
                this.Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Blist.aspx");
                return false;
            }
            else if (reserveNo.Equals("在庫不足"))
            {
                this.Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30005=");
                return false;
            }
            else if (reserveNo.Equals("重複予約件数オーバー"))
            {
                this.Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30006=");
                return false;
            }
            else
            {
                // Any other return value counts as success and is shown as the reservation number,
                // which Page_Load then passes to the affiliate controls.
                lblReserveNo.Text = reserveNo;
            }
            return true;
        }
        #endregion

        #region ユーザー設定のWebフォーム デザイナから生成されたコード
        /// <summary>
        /// Event handlers are attached before base.OnInit, so Page_Load is wired up in time for the
        /// Load event.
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
        /// このメソッドの内容を、コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.btnReserveConf.Click += new System.EventHandler(this.btnReserveConf_Click);
            this.Load += new System.EventHandler(this.Page_Load);
        }
        /// <summary>
        /// Moves on with Server.Transfer, which lets the next page read this page's public _arg
        /// through Context.Handler in the same way this page reads ReserveConf.
        /// </summary>
        private void btnReserveConf_Click(object sender, System.EventArgs e)
        {
            this.Server.Transfer("../Reserve/ReserveInfo.aspx");
        }
        #endregion
    }
}
