/*
 * Shows the optional extras for a reservation and collects the guest's choices for each one. On
 * the first request, reached only by a server transfer from ReserveFirst or ReserveScond, it takes
 * over that page's FormReserve. ExecBind looks up each stored option through MitetorOption and
 * keeps the ones whose pre-reservation flag is "0". It binds them into a per-check-in-date
 * DataList with nested lists, plus a separate birthday-plan DataList. Their ItemDataBound handlers
 * fill each item's count, time and question controls. The FormReserve is serialized into a hidden
 * label so the Next postback can rebuild it, read the controls back into it and move on to
 * ReserveConf.aspx.
 */
using System;
using System.Data;
using System.Web.UI.WebControls;
using Starts.Mitetor.Common.User;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.Reserve
{
    /// <summary>
    /// OPTION情報選択画面。
    /// </summary>
    public class ReserveThird : System.Web.UI.Page
    {
        protected Button btNext;
        protected DataList dlBirthFirst;
        protected DataList dlOptionFirst;
        /// <summary>
        /// Holds the serialized FormReserve written at the end of ExecBind. The label's view state
        /// carries it to the Next postback, where btNext_Click deserializes it.
        /// </summary>
        protected Label hdnFormReserve;
        protected Label lblFacilityName;
        protected Panel pnBirthdayTitle;
        protected HyperLink hlCom;

        /// <summary>
        /// Request state for the page. A fresh page instance starts with an empty FormReserve, so
        /// on first load it is replaced by the previous page's object and on Next by the copy in
        /// hdnFormReserve. It is public so that a page reached by Server.Transfer can read it
        /// through Context.Handler, the same way this page reads its predecessors.
        /// </summary>
        public FormReserve _arg = new FormReserve();

        /// <summary>
        /// ページロードイベント
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="e">EventArgs</param>
        private void Page_Load(object sender, System.EventArgs e)
        {
            // セッション条件チェック
            if (Session["SSHEADKIND"] == null)
            {
                // SSHEADKIND is required. SetComLink reads it without a null check, so a request
                // without it is sent to the portal top instead.
                Response.Redirect("http://www.travel-portal.example/");
            }

            // Binding and the previous-page handoff happen only on the initial request. On
            // postback the controls keep their state and btNext_Click does the work.
            if (!IsPostBack)
            {
                // During a Server.Transfer, Context.Handler is the page that did the transfer.
                // Only the two known predecessor pages are accepted as sources of _arg.
                if (Context.Handler is ReserveFirst)
                {
                     
                    ReserveFirst fReserve1 = (ReserveFirst)Context.Handler;
                    _arg = fReserve1._arg;
_arg.Dump();
                    
                    // ExecBind returns false when neither list has a row with pre-reservation flag
                    // "0". There is then nothing to choose, so the page passes the request
                    // straight to confirmation.
                    if (!ExecBind())
                    {
                        Server.Transfer("ReserveConf.aspx");
                    }
;
                   
                }
                else if (Context.Handler is ReserveScond)
                {
                    
                    // Same handoff as the ReserveFirst branch, with the FormReserve taken from
                    // ReserveScond.
                    ReserveScond fReserve2 = (ReserveScond)Context.Handler;
                    _arg = fReserve2._arg;
_arg.Dump();
                 
                    if (!ExecBind())
                    {
                        
                        Server.Transfer("ReserveConf.aspx");
                    }
;
                   
                }
                else
                {
                    // Any other entry, such as a direct request with no transferring page, goes to
                    // the shared error page under the URL_ROOT app setting, with the ScrErr30004
                    // query key.
                    Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
                }

                // Runs only on the first request. The hyperlink keeps its text and URL in view
                // state across postbacks.
                this.SetComLink();
            }
        }

        /// <summary>
        /// Points the header link at one portal section chosen by SSHEADKIND: "H" gives the hotel
        /// section, "O" the hot-spring section, and any other value the resort section.
        /// </summary>
        private void SetComLink()
        {
            string headkind = Session["SSHEADKIND"].ToString();
            if (headkind.Equals("H"))
            {
                this.hlCom.Text = "ホテル予約";
                this.hlCom.NavigateUrl = "http://www.travel-portal.example/hotel/";
            }
            else if (headkind.Equals("O"))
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

        /// <summary>
        /// データバインド
        /// </summary>
        private bool ExecBind()
        {
            // Builds two data sources. The first is one row per check-in date, each carrying a
            // nested table of displayable options. The second is one table of displayable birthday
            // plans. Both are bound, and the method reports whether anything is shown.
            MitetorOption objCommon = new MitetorOption();
            // k is the number of per-date option groups held in the FormReserve. Zero gives an
            // empty outer list.
            int k = _arg.reserveOptionList.Count;
            int j = 0;
            lblFacilityName.Text = _arg.formbase.S_FACILITY_NAME;

            bool bSelectFlg = false;

            //選択したオプション
            DataTable dtSelectOption = new DataTable();

            // S_CHECKIN_DATE is the display label for the date. The "indata" column stores a whole
            // DataTable per row, which OutDataBound pulls out to bind the inner list.
            dtSelectOption.Columns.Add(new DataColumn("S_CHECKIN_DATE", typeof(string)));
            dtSelectOption.Columns.Add(new DataColumn("indata", typeof(DataTable)));

            DataRow drSelectOption;

            j = 0;
            for (; j < k; j++)
            {
                FormReserveOption formOption = _arg.getReserveOption(j);

                drSelectOption = dtSelectOption.NewRow();

                // The check-in date string is parsed and shown as two-digit month and day with
                // Japanese unit characters. An unparsable value throws here.
                drSelectOption["S_CHECKIN_DATE"] = (DateTime.Parse(formOption.D_CHECKIN_DATE)).ToString("MM月dd日");
                // The parsed date is kept because the option lookup below needs it again in
                // yyyy/MM/dd form.
                DateTime tDate = DateTime.Parse(formOption.D_CHECKIN_DATE);

                // ディテールOption追加
                DataTable indata = new DataTable();

                // The column names must match what InDataBound reads and the inner template binds.
                // Several names differ from their sources: B_COUNT_FLAG is filled from
                // S_COUNT_TYPE, B_OPTION_TIME from B_TIME_FLAG and S_OPTION_DETAIL from
                // S_SUB_QUESTION_TEXT.
                indata.Columns.Add(new DataColumn("N_OPTION_ID", typeof(string)));
                indata.Columns.Add(new DataColumn("S_OPTION_NAME", typeof(string)));
                indata.Columns.Add(new DataColumn("S_DISP_PRICE", typeof(string)));
                indata.Columns.Add(new DataColumn("B_COUNT_FLAG", typeof(string)));
                indata.Columns.Add(new DataColumn("B_OPTION_TIME", typeof(string)));
                indata.Columns.Add(new DataColumn("S_OPTION_TIME", typeof(string)));
                indata.Columns.Add(new DataColumn("S_PRICE_UNIT", typeof(string)));
                indata.Columns.Add(new DataColumn("N_RESERVE_NUM", typeof(int)));
                indata.Columns.Add(new DataColumn("S_OPTION_DETAIL", typeof(string)));
                indata.Columns.Add(new DataColumn("N_USER_MIN_NUM", typeof(int)));
                indata.Columns.Add(new DataColumn("N_USER_MAX_NUM", typeof(int)));
                indata.Columns.Add(new DataColumn("B_DISP_SUB_QUESTION", typeof(int)));

                // Each stored option for this date is looked up separately, so this loop makes one
                // MitetorOption call per option.
                int i2 = formOption.formOptionList.Count;
                for (var i = 0; i < i2; i++)
                {
                    FormOption option = formOption.getOption(i);

                    // A one-row parameter table with lodging date and option ID, the shape
                    // GetOptionListBySelected is given here.
                    DataTable indata2 = new DataTable();

                    indata2.Columns.Add(new DataColumn("S_LODGING_DATE", typeof(string)));
                    indata2.Columns.Add(new DataColumn("N_OPTION_ID", typeof(int)));

                    DataRow dr2 = null;
                    dr2 = indata2.NewRow();
                    dr2["S_LODGING_DATE"] = string.Format("{0:yyyy/MM/dd}", tDate);
                    dr2["N_OPTION_ID"] = int.Parse(option.N_OPTION_ID);

                    indata2.Rows.Add(dr2);

                    DataTable dtOption = objCommon.GetOptionListBySelected(indata2);
                    // Only the first returned row is used. An empty result makes Rows[0] throw
                    // IndexOutOfRangeException; this path has no Rows.Count guard, unlike the
                    // birthday loop below.
                    DataRow dr = dtOption.Rows[0];

                    //予約前表示
                    if ("0".Equals(Starts.Mitetor.Common.User.Utility.ToStr(dr["B_PRERESERVE_FLAG"])))
                    {
                        // Only options whose looked-up B_PRERESERVE_FLAG is "0" get a row in the
                        // nested table. Others stay in the FormReserve but are never shown.
                        DataRow drSel = indata.NewRow();

                        drSel["N_OPTION_ID"] = option.N_OPTION_ID;
                        drSel["S_OPTION_NAME"] = option.S_OPTION_NAME;
                        // The stored display price must be an integer string. It is shown with
                        // thousands separators, so 12500 becomes "12,500".
                        drSel["S_DISP_PRICE"] = string.Format("{0:#,##0}", int.Parse(option.N_DISP_PRICE));
                        drSel["S_PRICE_UNIT"] = dr["S_PRICE_UNIT"];
                        drSel["B_COUNT_FLAG"] = dr["S_COUNT_TYPE"];
                        drSel["B_OPTION_TIME"] = dr["B_TIME_FLAG"];
                        drSel["S_OPTION_TIME"] = dr["S_OPTION_TIME"];
                        // The party size is men plus women, for example 2 + 1 = 3. With count type
                        // "0", InDataBound turns this into count choices 1 to 3.
                        drSel["N_RESERVE_NUM"] = int.Parse(_arg.formsupplement.N_MEN_NUM) + int.Parse(_arg.formsupplement.N_WOMEN_NUM);
                        drSel["S_OPTION_DETAIL"] = dr["S_SUB_QUESTION_TEXT"];
                        drSel["N_USER_MIN_NUM"] = Starts.Mitetor.Common.User.Utility.ToInt(dr["N_USER_MIN_NUM"]);
                        drSel["N_USER_MAX_NUM"] = Starts.Mitetor.Common.User.Utility.ToInt(dr["N_USER_MAX_NUM"]);
                        drSel["B_DISP_SUB_QUESTION"] = Starts.Mitetor.Common.User.Utility.ToInt(dr["B_DISP_SUB_QUESTION"]);

                        indata.Rows.Add(drSel);

                        // Any single displayable option is enough for ExecBind to report success.
                        bSelectFlg = true;
                    }
                }
                // The nested table is attached even when it has no rows. OutDataBound then hides
                // that date's detail panel instead of binding an empty inner list.
                drSelectOption["indata"] = indata;

                dtSelectOption.Rows.Add(drSelectOption);
            }

            // DataBind raises OutDataBound for each date row, which in turn binds and fills the
            // inner option lists.
            dlOptionFirst.DataSource = dtSelectOption;
            dlOptionFirst.DataBind();

            // バースデープランもBIND
            DataTable dt = new DataTable();

            // Same layout as the nested option tables, plus S_BASE_PRICE, which the birthday
            // template reads.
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

            //選択したバースデープラン
            j = 0;

            // Birthday plans are not grouped by date. They are all looked up against the single
            // reservation date computed next.
            int iBirth = _arg.birthdayOptionList.Count;

            DateTime dReserve;

            // An 8-character reservation date is taken as a compact four-digit year, two-digit
            // month and two-digit day. Any other length is left to DateTime.Parse, which throws on
            // text it cannot read.
            if (_arg.formbase.D_RESERVE_DATE.Length == 8)
            {
                string sRes = _arg.formbase.D_RESERVE_DATE;
                dReserve = new System.DateTime(int.Parse(sRes.Substring(0, 4)), int.Parse(sRes.Substring(4, 2)), int.Parse(sRes.Substring(6, 2)));
            }
            else
            {
                dReserve = DateTime.Parse(_arg.formbase.D_RESERVE_DATE);
            }
            for (int i = 0; i < iBirth; i++)
            {
                FormOption option = _arg.getBridtdayOption(i);

                // The option ID string is kept as is for display and parsed to int for the lookup
                // key. A non-numeric ID throws at int.Parse. Before the lookup, the party size is
                // written into the option and the option is stored back at the same list index, so
                // the serialized FormReserve carries it.
                string str = option.N_OPTION_ID;

                // 予約人数を付加する
                option.N_RESERVE_NUM = string.Format("{0}", int.Parse(_arg.formsupplement.N_MEN_NUM) + int.Parse(_arg.formsupplement.N_WOMEN_NUM));
                // ArrayList内の要素を上書きする
                _arg.birthdayOptionList[i] = option;

                DataTable indata2 = new DataTable();

                indata2.Columns.Add(new DataColumn("S_LODGING_DATE", typeof(string)));
                indata2.Columns.Add(new DataColumn("N_OPTION_ID", typeof(int)));

                DataRow dr2 = null;
                dr2 = indata2.NewRow();
                // Birthday lookups always use the reservation date, not a check-in date.
                dr2["S_LODGING_DATE"] = string.Format("{0:yyyy/MM/dd}", dReserve);
                dr2["N_OPTION_ID"] = int.Parse(str);

                indata2.Rows.Add(dr2);

                DataTable dtBirth = objCommon.GetBirthdayListBySelected(indata2);

                // A birthday plan with no lookup row is skipped rather than failing.
                if (dtBirth.Rows.Count > 0)
                {
                    DataRow drresult = dtBirth.Rows[0];
                    //予約前表示
                    if ("0".Equals(Starts.Mitetor.Common.User.Utility.ToStr(drresult["B_PRERESERVE_FLAG"])))
                    {
                        DataRow dr = dt.NewRow();

                        dr["N_OPTION_ID"] = str;
                        dr["S_OPTION_NAME"] = option.S_OPTION_NAME;
                        // Both prices are always "0" here. Because S_DISP_PRICE is "0" for every
                        // row, InDataBoundBirth hides the price panel on every birthday item.
                        dr["S_BASE_PRICE"] = "0";
                        dr["S_DISP_PRICE"] = "0";
                        dr["S_PRICE_UNIT"] = drresult["S_PRICE_UNIT"];
                        dr["B_COUNT_FLAG"] = drresult["S_COUNT_TYPE"];
                        dr["B_OPTION_TIME"] = drresult["B_TIME_FLAG"];
                        dr["S_OPTION_TIME"] = drresult["S_OPTION_TIME"];
                        dr["N_RESERVE_NUM"] = int.Parse(_arg.formsupplement.N_MEN_NUM) + int.Parse(_arg.formsupplement.N_WOMEN_NUM);
                        dr["S_OPTION_DETAIL"] = drresult["S_SUB_QUESTION_TEXT"];
                        dr["N_USER_MIN_NUM"] = Starts.Mitetor.Common.User.Utility.ToInt(drresult["N_USER_MIN_NUM"]);
                        dr["N_USER_MAX_NUM"] = Starts.Mitetor.Common.User.Utility.ToInt(drresult["N_USER_MAX_NUM"]);
                        dr["B_DISP_SUB_QUESTION"] = Starts.Mitetor.Common.User.Utility.ToInt(drresult["B_DISP_SUB_QUESTION"]);

                        dt.Rows.Add(dr);
                        bSelectFlg = true;
                    }
                }
            }

            // With no displayable birthday plan, the section heading is hidden. The empty list is
            // still bound so it renders no items.
            if (dt.Rows.Count == 0)
            {
                pnBirthdayTitle.Visible = false;
            }

            dlBirthFirst.DataSource = dt;
            dlBirthFirst.DataBind();

            // Serializing happens last so the saved state includes the party sizes written into
            // the birthday options above.
            FormReserveSerializer serializer = new FormReserveSerializer();

            hdnFormReserve.Text = serializer.Serialize(this._arg);

            // True when at least one regular option or birthday plan passed the pre-reservation
            // filter.
            return bSelectFlg;
        }

        #region Web フォーム デザイナで生成されたコード

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容をコード エディタで
        /// 変更しないでください。
        /// </summary>
        override protected void OnInit(EventArgs e)
        {
            //
            // CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
            //
            InitializeComponent();
            // Calling InitializeComponent before base.OnInit wires Page_Load and the ItemDataBound
            // handlers before the Load and binding phases run.
            base.OnInit(e);
        }

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.dlOptionFirst.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.OutDataBound);
            this.dlBirthFirst.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.InDataBoundBirth);
            this.btNext.Click += new System.EventHandler(this.btNext_Click);
            this.Load += new System.EventHandler(this.Page_Load);
        }

        #endregion

        /// <summary>
        /// 外部データバインド処理。
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="e">System.Web.UI.WebControls.DataListItemEventArgs</param>
        private void OutDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
        {

            // Header, footer and separator items have no data row, so only item and
            // alternating-item rows are processed.
            if (e.Item.ItemType == System.Web.UI.WebControls.ListItemType.Item || e.Item.ItemType == System.Web.UI.WebControls.ListItemType.AlternatingItem)
            {
                System.Data.DataRowView row = (System.Data.DataRowView)e.Item.DataItem;
                // This is the nested DataTable that ExecBind stored in the "indata" column of this
                // date's row.
                System.Data.DataTable indata = (DataTable)row["indata"];

                if (indata.Rows.Count != 0)
                {
                    // The handler is attached to this item's own inner list before DataBind, so
                    // InDataBound runs for each option row of this date.
                    System.Web.UI.WebControls.DataList dlOption2 = ((System.Web.UI.WebControls.DataList)e.Item.FindControl("dlOptionSecond"));
                    dlOption2.DataSource = (DataTable)row["indata"];
                    dlOption2.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.InDataBound);
                    dlOption2.DataBind();
                }
                else
                {
                    // No displayable option for this date, so its whole detail area is hidden.
                    System.Web.UI.WebControls.Panel pnlOptionDetail = ((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlOptionDetail"));
                    pnlOptionDetail.Visible = false;
                }
            }
        }

        /// <summary>
        /// 内部データバインド処理。
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="e">System.Web.UI.WebControls.DataListItemEventArgs</param>
        private void InDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
        {
            // Writes the item's client ID to the debug output only. It has no effect on the page.
            System.Diagnostics.Debug.WriteLine(e.Item.ClientID);

            if (e.Item.ItemType == System.Web.UI.WebControls.ListItemType.Item
                || e.Item.ItemType == System.Web.UI.WebControls.ListItemType.AlternatingItem)
            {
                // Every inner item gets its own MitetorOption and makes up to three lookups:
                // times, sub-questions and other questions.
                MitetorOption objCommon = new MitetorOption();

                System.Data.DataRowView row = (System.Data.DataRowView)e.Item.DataItem;

                // Values come from the row ExecBind built and are read as strings. The flags are
                // compared below as "0", "1" and "2".
                string strOptionID = Starts.Mitetor.Common.User.Utility.ToStr(row["N_OPTION_ID"]);
                string countFlag = Starts.Mitetor.Common.User.Utility.ToStr(row["B_COUNT_FLAG"]);
                string timeFlag = Starts.Mitetor.Common.User.Utility.ToStr(row["B_OPTION_TIME"]);
                string priceUnit = Starts.Mitetor.Common.User.Utility.ToStr(row["S_PRICE_UNIT"]);
                string nesDetail = Starts.Mitetor.Common.User.Utility.ToStr(row["S_OPTION_DETAIL"]);
				string dispSubQestion = Starts.Mitetor.Common.User.Utility.ToStr(row.Row["B_DISP_SUB_QUESTION"]);

                DataTable indata = new DataTable();

                DataTable indata2 = new DataTable();

                // The lookups here are keyed by option ID alone, unlike the date-and-ID table
                // ExecBind used.
                indata2.Columns.Add(new DataColumn("N_OPTION_ID", typeof(int)));

                DataRow dr2 = null;
                dr2 = indata2.NewRow();

                dr2["N_OPTION_ID"] = int.Parse(strOptionID);

                indata2.Rows.Add(dr2);

                // 利用人数
                DropDownList dUnitNum = (DropDownList)e.Item.FindControl("ddUnitNum");
                Label lblUnit = (Label)e.Item.FindControl("lblUnit");
                Label lblUnitNumVal = (Label)e.Item.FindControl("lblUnitNumVal");
                Label lblUnitNum = (Label)e.Item.FindControl("lblUnitNum");

                // Count handling depends on B_COUNT_FLAG. "0" gives a dropdown from 1 to the party
                // size. "1" hides the dropdown and keeps the fixed count label. "2" gives a
                // dropdown from the option's minimum to maximum. Any other value leaves the
                // controls as the template made them.
                if (countFlag.Equals("0"))
                {
                    lblUnitNum.Visible = false;
                    // A direct cast works because ExecBind typed N_RESERVE_NUM as int. A party
                    // size of 0 leaves an empty dropdown, which setOptionSelect then reports as
                    // unselected.
                    int maxUnitNum = (int)row["N_RESERVE_NUM"];
                    indata = new DataTable();

                    indata.Columns.Add(new DataColumn("Key", typeof(string)));
                    indata.Columns.Add(new DataColumn("Value", typeof(string)));

                    for (int i = 0; i < maxUnitNum; i++)
                    {
                        DataRow dr = indata.NewRow();

                        // Key and value are the same plain number: for a party of 3 the entries
                        // are "1", "2" and "3".
                        dr["Key"] = string.Format("{0:##0}", i + 1);
                        dr["Value"] = string.Format("{0:##0}", i + 1);

                        indata.Rows.Add(dr);
                    }

                    dUnitNum.DataSource = indata;
                    dUnitNum.DataBind();
                }
                else if (countFlag.Equals("1"))
                {
                    dUnitNum.Visible = false;
                }
                else if (countFlag.Equals("2"))
                {
                    // The range is inclusive. A minimum of 2 and maximum of 4 gives "2", "3", "4",
                    // and a minimum above the maximum gives an empty list.
                    int minUnitNum = Starts.Mitetor.Common.User.Utility.ToInt(row["N_USER_MIN_NUM"]);
                    int maxUnitNum = Starts.Mitetor.Common.User.Utility.ToInt(row["N_USER_MAX_NUM"]);

                    lblUnitNum.Visible = false;
                    indata.Columns.Add(new DataColumn("Key", typeof(string)));
                    indata.Columns.Add(new DataColumn("Value", typeof(string)));

                    for (int i = minUnitNum; i <= maxUnitNum; i++)
                    {
                        DataRow dr = indata.NewRow();

                        dr["Key"] = string.Format("{0:##0}", i);
                        dr["Value"] = string.Format("{0:##0}", i);

                        indata.Rows.Add(dr);
                    }

                    dUnitNum.DataSource = indata;
                    dUnitNum.DataBind();
                    
                    // The unit text goes into both labels. setOptionSelect copies lblUnitNumVal
                    // into S_PRICE_UNIT when the count flag is "2".
                    lblUnit.Text = priceUnit;
                    lblUnitNumVal.Text = priceUnit;
                }

                //利用時間
                if (timeFlag.Equals("0"))
                {
                    // Time flag "0" means the option has no time choice, so its time panel is
                    // hidden.
                    Panel pnlOptionTime = (Panel)e.Item.FindControl("pnlOptionTime");
                    pnlOptionTime.Visible = false;

                    DropDownList ddOptionTime = (DropDownList)e.Item.FindControl("ddOptionTime");
                    ddOptionTime.Visible = true;
                }
                else
                {
                    // Any other time flag loads the option's selectable times and binds them.
                    // Which fields become text and value is set by the dropdown's markup.
                    DataTable indata3 = objCommon.GetReservationListBySelected(indata2);
                    DropDownList ddOptionTime = (DropDownList)e.Item.FindControl("ddOptionTime");
                    ddOptionTime.DataSource = indata3;
                    ddOptionTime.DataBind();
                }

                // ご要望
                DataTable indata4 = objCommon.GetSubQuestionListBySelected(indata2);
                // Removes sub-question rows whose B_DISP_FLAG is "0". After Delete and
                // AcceptChanges the next row moves into index ik, so ik advances only when a row
                // is kept.
                int ik = 0;
                while (ik < indata4.Rows.Count)
                {
                    string dispQ = indata4.Rows[ik]["B_DISP_FLAG"].ToString();
                    if (dispQ.Equals("0"))
                    {
                        indata4.Rows[ik].Delete();
                        indata4.Rows[ik].AcceptChanges();
                    }
                    else
                    {
                        ik++;
                    }
                }

                // The request question is hidden when no visible answers remain or when the
                // option's B_DISP_SUB_QUESTION is "0". A hidden radio list is skipped by
                // setOptionSelect's required check.
                if (indata4.Rows.Count == 0 || dispSubQestion == "0")
                {
                    Panel pnlNesQuestion = (Panel)e.Item.FindControl("pnlNesQuestion");
                    RadioButtonList rblNesQuestion = (RadioButtonList)e.Item.FindControl("rblNesQuestion");
                    pnlNesQuestion.Visible = false;
                    rblNesQuestion.Visible = false;
                }
                else
                {
                    Label lblNesQuestion = (Label)e.Item.FindControl("lblNesQuestion");
                    // The question heading shown above the answers is the option's sub-question
                    // text, copied in ExecBind from S_SUB_QUESTION_TEXT.
                    lblNesQuestion.Text = nesDetail;

                    RadioButtonList rblNesQuestion = (RadioButtonList)e.Item.FindControl("rblNesQuestion");
                    rblNesQuestion.DataSource = indata4;
                    rblNesQuestion.DataBind();
                }

                // 利用内容
                DataTable indata5 = objCommon.GetOthersQuestionListBySelected(indata2);
                // Same in-place filter for the "other question" rows. The loop header has no
                // increment, so i moves only past rows that are kept.
                for (int i = 0; i < indata5.Rows.Count;)
                {
                    string dispFlag = indata5.Rows[i]["B_DISP_FLAG"].ToString();
                    if (dispFlag.Equals("0"))
                    {
                        indata5.Rows[i].Delete();
                        indata5.Rows[i].AcceptChanges();
                    }
                    else
                    {
                        i++;
                    }
                }

                // With no visible other-question choices, the checkbox list and its panel are
                // hidden, and setOptionSelect collects nothing for them.
                if (indata5.Rows.Count == 0)
                {
                    Panel pnlOtherQuestion = (Panel)e.Item.FindControl("pnlOtherQuestion");
                    CheckBoxList cblOtherQuestion = (CheckBoxList)e.Item.FindControl("cblOtherQuestion");
                    pnlOtherQuestion.Visible = false;
                    cblOtherQuestion.Visible = false;
                }
                else
                {
                    CheckBoxList cblOtherQuestion = (CheckBoxList)e.Item.FindControl("cblOtherQuestion");
                    cblOtherQuestion.DataSource = indata5;
                    cblOtherQuestion.DataBind();
                }
            }
        }

        /// <summary>
        /// 内部データバインド処理。
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="e">System.Web.UI.WebControls.DataListItemEventArgs</param>
        private void InDataBoundBirth(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
        {
            // Same steps as InDataBound but using the "Bd" control IDs of the birthday template.
            // It adds a display-price check and does not look at B_DISP_SUB_QUESTION.
            System.Diagnostics.Debug.WriteLine(e.Item.ClientID);

            if (e.Item.ItemType == System.Web.UI.WebControls.ListItemType.Item
                || e.Item.ItemType == System.Web.UI.WebControls.ListItemType.AlternatingItem)
            {
                MitetorOption objCommon = new MitetorOption();

                System.Data.DataRowView row = (System.Data.DataRowView)e.Item.DataItem;

                string strOptionID = Starts.Mitetor.Common.User.Utility.ToStr(row["N_OPTION_ID"]);
                string countFlag = Starts.Mitetor.Common.User.Utility.ToStr(row["B_COUNT_FLAG"]);
                string timeFlag = Starts.Mitetor.Common.User.Utility.ToStr(row["B_OPTION_TIME"]);
                string priceUnit = Starts.Mitetor.Common.User.Utility.ToStr(row["S_PRICE_UNIT"]);
                string DispPrice = Starts.Mitetor.Common.User.Utility.ToStr(row["S_DISP_PRICE"]);
                string nesDetail = Starts.Mitetor.Common.User.Utility.ToStr(row["S_OPTION_DETAIL"]);

                DataTable indata = new DataTable();

                DataTable indata2 = new DataTable();

                indata2.Columns.Add(new DataColumn("N_OPTION_ID", typeof(int)));

                DataRow dr2 = null;
                dr2 = indata2.NewRow();

                // One-row ID parameter table reused for the time, sub-question and other-question
                // lookups of this birthday plan.
                dr2["N_OPTION_ID"] = int.Parse(strOptionID);

                indata2.Rows.Add(dr2);

                // 利用人数
                DropDownList dUnitNum = (DropDownList)e.Item.FindControl("ddUnitNumBd");
                Label lblUnit = (Label)e.Item.FindControl("lblUnitBd");
                Label lblUnitNumVal = (Label)e.Item.FindControl("lblUnitNumValBd");
                Label lblUnitNum = (Label)e.Item.FindControl("lblUnitNumBd");

                // Same three count modes as InDataBound: "0" gives 1 to the party size, "1" keeps
                // the fixed label, "2" gives the min to max range.
                if (countFlag.Equals("0"))
                {
                    lblUnitNum.Visible = false;
                    int maxUnitNum = (int)row["N_RESERVE_NUM"];
                    indata = new DataTable();
                    indata.Columns.Add(new DataColumn("Key", typeof(string)));
                    indata.Columns.Add(new DataColumn("Value", typeof(string)));

                    for (int i = 0; i < maxUnitNum; i++)
                    {
                        DataRow dr = indata.NewRow();

                        dr["Key"] = string.Format("{0:##0}", i + 1);
                        dr["Value"] = string.Format("{0:##0}", i + 1);

                        indata.Rows.Add(dr);
                    }

                    dUnitNum.DataSource = indata;
                    dUnitNum.DataBind();
                }
                else if (countFlag.Equals("1"))
                {
                    dUnitNum.Visible = false;
                }
                else if (countFlag.Equals("2"))
                {
                    int minUnitNum = Starts.Mitetor.Common.User.Utility.ToInt(row["N_USER_MIN_NUM"]);
                    int maxUnitNum = Starts.Mitetor.Common.User.Utility.ToInt(row["N_USER_MAX_NUM"]);

                    lblUnitNum.Visible = false;

                    indata.Columns.Add(new DataColumn("Key", typeof(string)));
                    indata.Columns.Add(new DataColumn("Value", typeof(string)));

                    for (int i = minUnitNum; i <= maxUnitNum; i++)
                    {
                        DataRow dr = indata.NewRow();

                        dr["Key"] = string.Format("{0:##0}", i);
                        dr["Value"] = string.Format("{0:##0}", i);

                        indata.Rows.Add(dr);
                    }

                    dUnitNum.DataSource = indata;
                    dUnitNum.DataBind();

                    // The unit text goes into both labels; setBirthSelect copies lblUnitNumValBd
                    // into S_PRICE_UNIT when the count flag is "2".
                    lblUnit.Text = priceUnit;
                    lblUnitNumVal.Text = priceUnit;
                }

                //表示金額
                if ("0".Equals(DispPrice))
                {
                    // Hides the price panel when the display price is "0", which ExecBind sets for
                    // every birthday row.
                    Panel pnlOptionDispPrice = (Panel)e.Item.FindControl("pnlOptionDispPriceBd");
                    pnlOptionDispPrice.Visible = false;                    
                }

                //利用時間
                if (timeFlag.Equals("0"))
                {
                    // Time flag "0" hides the time panel, as in InDataBound.
                    Panel pnlOptionTime = (Panel)e.Item.FindControl("pnlOptionTimeBd");
                    pnlOptionTime.Visible = false;

                    DropDownList ddOptionTime = (DropDownList)e.Item.FindControl("ddOptionTimeBd");
                    ddOptionTime.Visible = true;
                }
                else
                {
                    // Other time flags load and bind this plan's selectable times.
                    DataTable indata3 = objCommon.GetReservationListBySelected(indata2);
                    DropDownList ddOptionTime = (DropDownList)e.Item.FindControl("ddOptionTimeBd");
                    ddOptionTime.DataSource = indata3;
                    ddOptionTime.DataBind();
                }

                // ご要望

                DataTable indata4 = objCommon.GetSubQuestionListBySelected(indata2);
                // Drops sub-question rows whose B_DISP_FLAG is "0", advancing ik only past rows
                // that are kept.
                int ik = 0;
                while(ik < indata4.Rows.Count)
                {
                    string dispQ = indata4.Rows[ik]["B_DISP_FLAG"].ToString();
                    if(dispQ.Equals("0"))
                    {
                        indata4.Rows[ik].Delete();
                        indata4.Rows[ik].AcceptChanges();
                    }
                    else
                    {
                        ik++;
                    }
                }

                

                    // Here only an empty answer list hides the request question; birthday rows
                    // carry B_DISP_SUB_QUESTION but it is not checked.
                    if (indata4.Rows.Count == 0)
                {
                    Panel pnlNesQuestion = (Panel)e.Item.FindControl("pnlNesQuestionBd");
                    RadioButtonList rblNesQuestion = (RadioButtonList)e.Item.FindControl("rblNesQuestionBd");
                    pnlNesQuestion.Visible = false;
                    rblNesQuestion.Visible = false;
                }
                else
                {
                    Label lblNesQuestion = (Label)e.Item.FindControl("lblNesQuestionBd");
                    lblNesQuestion.Text = nesDetail;

                    RadioButtonList rblNesQuestion = (RadioButtonList)e.Item.FindControl("rblNesQuestionBd");
                    rblNesQuestion.DataSource = indata4;
                    rblNesQuestion.DataBind();
                }

                // 利用内容
                DataTable indata5 = objCommon.GetOthersQuestionListBySelected(indata2);
                // Same in-place filter for the birthday plan's other-question rows.
                for (int i = 0; i < indata5.Rows.Count;)
                {
                    string dispFlag = indata5.Rows[i]["B_DISP_FLAG"].ToString();
                    if (dispFlag.Equals("0"))
                    {
                        indata5.Rows[i].Delete();
                        indata5.Rows[i].AcceptChanges();
                    }
                    else
                    {
                        i++;
                    }
                }

                // No visible other-question choices, so the panel and checkbox list are hidden.
                if (indata5.Rows.Count == 0)
                {
                    Panel pnlOtherQuestion = (Panel)e.Item.FindControl("pnlOtherQuestionBd");
                    pnlOtherQuestion.Visible = false;
                    CheckBoxList cblOtherQuestion = (CheckBoxList)e.Item.FindControl("cblOtherQuestionBd");
                    cblOtherQuestion.Visible = false;
                }
                else
                {
                    CheckBoxList cblOtherQuestion = (CheckBoxList)e.Item.FindControl("cblOtherQuestionBd");
                    cblOtherQuestion.DataSource = indata5;
                    cblOtherQuestion.DataBind();
                }
            }
        }

		/// <summary>
		/// Reads the regular option controls back into the FormReserve rebuilt by btNext_Click. It
		/// returns false if any visible required input has no selection. Outer item i is paired
		/// with getReserveOption(i), so the reserve option order must match the order ExecBind
		/// bound.
		/// </summary>
		private bool setOptionSelect()
        {
            bool blnRet = true;

            string sCheckInDate = "";
			
            string sUnitNum = "";
            string sNesQuestionID = "";
            string sNesQuestionText = "";
            string sOptionTimeID = "";
            string sOptionTimeText = "";
            string sOtherQuestionID = "";
            string sOtherQuestionText = "";

            // Each pass handles one check-in date's item and its inner option list.
            for (int i = 0; i < this.dlOptionFirst.Controls.Count; i++)
            {
                // ii indexes the inner list items and advances only when an option is matched to
                // one. Skipped options do not use up an item.
                int ii = 0;

                DataListItem item = (DataListItem)this.dlOptionFirst.Controls[i];

                Label lblDate = (Label)item.FindControl("lblDate");
                sCheckInDate = lblDate.Text;

                FormReserveOption option = _arg.getReserveOption(i);

                DataList dlSecond = (DataList)item.FindControl("dlOptionSecond");

                for (int ii_2 = 0; ii_2 < option.formOptionList.Count; ii_2++)
                {
                    FormOption opt = option.getOption(ii_2);

                    //予約前表示
                    if (opt.B_PRERESERVE_FLAG.Equals("1"))
                    {
                        continue;
                    }

                    // The next unused inner item is compared with the current option. The inner
                    // list must hold at least ii + 1 items here.
                    DataListItem item2 = (DataListItem)dlSecond.Controls[ii];

                    Label lblOptionID = (Label)item2.FindControl("lblOptionId");

                    // On an ID mismatch the option is skipped and ii stays put, so the same item
                    // is tried against the next option. For options A, B, C with items for B and C
                    // only: A is skipped, B matches item 0, and C matches item 1.
                    if (!lblOptionID.Text.Equals(opt.N_OPTION_ID))
                    {
                        continue;
                    }

                    // Cleared for each option so an earlier option's answers never carry over to
                    // one whose controls are hidden.
                    sUnitNum = "";
                    sNesQuestionID = "";
                    sNesQuestionText = "";
                    sOptionTimeID = "";
                    sOptionTimeText = "";
                    sOtherQuestionID = "";
                    sOtherQuestionText = "";

                    Label hdnCountFlag = (Label)item2.FindControl("hdnCountFlag");

                    // 利用人数
                    DropDownList dd = (DropDownList)item2.FindControl("ddUnitNum");
                    // A visible count dropdown needs a choice. When it is hidden (count flag "1"),
                    // the fixed count is taken from the lblUnitNum label instead.
                    if (dd.Visible)
                    {
                        Label lblErrUnitNum = (Label)item2.FindControl("lblErrUnitNum");

                        // SelectedIndex is -1 only when the dropdown has no items, for example
                        // when the party size or range gave none.
                        if (dd.SelectedIndex >= 0)
                        {
                            sUnitNum = dd.SelectedItem.Value;
                            lblErrUnitNum.Visible = false;
                        }
                        else
                        {
                            // The failure is recorded but the loop goes on, so every error label
                            // on the page is updated in one pass.
                            blnRet = false;
                            lblErrUnitNum.Visible = true;
                        }
                    }
                    else
                    {
                        Label lblUnitNum = (Label)item2.FindControl("lblUnitNum");
                        sUnitNum = lblUnitNum.Text;
                    }

                    Label lblUnitNumVal = (Label)item2.FindControl("lblUnitNumVal");

                    // ご要望
                    Panel pnlNesQuestion = (Panel)item2.FindControl("pnlNesQuestion");
                    RadioButtonList rbk = (RadioButtonList)pnlNesQuestion.FindControl("rblNesQuestion");
                    Label lblNesQuestion = (Label)pnlNesQuestion.FindControl("lblNesQuestion");

                    // The request question is required only when its radio list is shown. A hidden
                    // list leaves the ID and text empty.
                    if (rbk.Visible)
                    {
                        Label lblErrNesQuestion = (Label)item2.FindControl("lblErrNesQuestion");

                        if (rbk.SelectedIndex >= 0)
                        {
                            sNesQuestionID = rbk.Items[rbk.SelectedIndex].Value;
                            sNesQuestionText = rbk.Items[rbk.SelectedIndex].Text;
                            lblErrNesQuestion.Visible = false;
                        }
                        else
                        {
                            blnRet = false;
                            lblErrNesQuestion.Visible = true;
                        }
                    }

                    // 利用時間
                    Panel pnlOptionTime = (Panel)item2.FindControl("pnlOptionTime");
                    DropDownList ddOptionTime = (DropDownList)pnlOptionTime.FindControl("ddOptionTime");
                    Label lblOptionTime = (Label)pnlOptionTime.FindControl("lblOptionTime");

                    // The time choice is required only while its dropdown is visible.
                    if (ddOptionTime.Visible)
                    {
                        Label lblErrOptionTime = (Label)item2.FindControl("lblErrOptionTime");

                        if (ddOptionTime.SelectedIndex >= 0)
                        {
                            sOptionTimeID = ddOptionTime.SelectedItem.Value;
                            sOptionTimeText = ddOptionTime.SelectedItem.Text;
                            lblErrOptionTime.Visible = false;
                        }
                        else
                        {
                            blnRet = false;
                            lblErrOptionTime.Visible = true;
                        }
                    }

                    // 利用内容
                    Panel pnlOtherQuestion = (Panel)item2.FindControl("pnlOtherQuestion");
                    CheckBoxList cblOtherQuestion = (CheckBoxList)pnlOtherQuestion.FindControl("cblOtherQuestion");

                    // Checked boxes are joined in list order into comma-separated IDs and texts.
                    // For example, checking values 3 and 7 gives "3,7", with the texts joined the
                    // same way.
                    if (cblOtherQuestion.Visible)
                    {
                        for (int j = 0; j < cblOtherQuestion.Items.Count; j++)
                        {
                            if (cblOtherQuestion.Items[j].Selected)
                            {
                                if (sOtherQuestionID.Length > 0)
                                {
                                    sOtherQuestionID += ",";
                                    sOtherQuestionText += ",";
                                }

                                sOtherQuestionID += cblOtherQuestion.Items[j].Value;
                                sOtherQuestionText += cblOtherQuestion.Items[j].Text;
                            }
                        }
                    }

                    // The count flag comes from the item's hidden label, and the count is whatever
                    // was resolved above.
                    opt.B_COUNT_FLAG = hdnCountFlag.Text;
                    opt.N_RESERVE_NUM = sUnitNum;

                    // Only count flag "2" replaces the price unit, using the unit label
                    // InDataBound filled.
                    if ("2".Equals(opt.B_COUNT_FLAG))
                    {
                        opt.S_PRICE_UNIT = lblUnitNumVal.Text;
                    }

                    // Titles are copied from the labels even when their panels are hidden, so they
                    // may be empty or template defaults.
                    opt.S_NES_QUESTION_TITLE = lblNesQuestion.Text;
                    opt.N_NES_QUESTION_ID = sNesQuestionID;
                    opt.S_NES_QUESTION_TEXT = sNesQuestionText;
                    opt.N_OPTION_TIME_ID = sOptionTimeID;
                    opt.S_OPTION_TIME_TITLE = lblOptionTime.Text;
                    opt.S_OPTION_TIME_TEXT = sOptionTimeText;
                    opt.S_OTHER_QUESTION_ID = sOtherQuestionID;
                    opt.S_OTHER_QUESTION_TEXT = sOtherQuestionText;

                    ii++;
                }
            }

            // True only if every visible required control in every date and option had a
            // selection.
            return blnRet;
        }

		/// <summary>
		/// Reads each birthday item into a new FormOption and returns false if a visible required
		/// input is unselected. The new object replaces the first birthdayOptionList entry with the
		/// same option ID; with no matching entry it is discarded.
		/// </summary>
		private bool setBirthSelect()
        {
            bool blnRet = true;

            for (int i = 0; i < this.dlBirthFirst.Controls.Count; i++)
            {
                // All values are reset for each item, so nothing carries over between birthday
                // plans.
                string sOptionID = "";
                string sOptionName = "";
                string sBasePrice = "";
                string sDisPrice = "";
                string sUnitNum = "";
                string sNesQuestionID = "";
                string sNesQuestionText = "";
                string sOptionTimeID = "";
                string sOptionTimeText = "";
                string sOtherQuestionID = "";
                string sOtherQuestionText = "";

                DataListItem item = (DataListItem)this.dlBirthFirst.Controls[i];

                // ID, name and prices come from labels in the rendered item, not from the stored
                // option.
                Label hdnOptionID = (Label)item.FindControl("hdnOptionIDBd");
                sOptionID = hdnOptionID.Text;

                Label lblOptionName = (Label)item.FindControl("lblOptionNameBd");
                sOptionName = lblOptionName.Text;

                // 表示金額
                Panel pnlOptionDispPrice = (Panel)item.FindControl("pnlOptionDispPriceBd");
                Label lblOptionDispPrice = (Label)pnlOptionDispPrice.FindControl("lblOptionDispPriceBd");
                sDisPrice = lblOptionDispPrice.Text;

                Label hdnBasePrice = (Label)pnlOptionDispPrice.FindControl("hdnBasePriceBd");
                sBasePrice = hdnBasePrice.Text;

                Label hdnCountFlag = (Label)item.FindControl("hdnCountFlagBd");
                // 利用人数
                DropDownList dd = (DropDownList)item.FindControl("ddUnitNumBd");
                // A visible count dropdown needs a choice; otherwise the fixed count label is
                // used, as in setOptionSelect.
                if (dd.Visible)
                {
                    Label lblErrUnitNum = (Label)item.FindControl("lblErrUnitNumBd");

                    if (dd.SelectedIndex >= 0)
                    {
                        sUnitNum = dd.SelectedItem.Value;
                        lblErrUnitNum.Visible = false;
                    }
                    else
                    {
                        // Records the failure and keeps checking the remaining controls so all
                        // error labels update together.
                        blnRet = false;
                        lblErrUnitNum.Visible = true;
                    }
                }
                else
                {
                    Label lblUnitNum = (Label)item.FindControl("lblUnitNumBd");
                    sUnitNum = lblUnitNum.Text;
                }

                Label lblUnitNumVal = (Label)item.FindControl("lblUnitNumValBd");

                // ご要望
                Panel pnlNesQuestion = (Panel)item.FindControl("pnlNesQuestionBd");
                RadioButtonList rbk = (RadioButtonList)pnlNesQuestion.FindControl("rblNesQuestionBd");
                Label lblNesQuestion = (Label)pnlNesQuestion.FindControl("lblNesQuestionBd");
                // The request question is required only when its radio list is visible.
                if (rbk.Visible)
                {
                    Label lblErrNesQuestion = (Label)item.FindControl("lblErrNesQuestionBd");
                    if (rbk.SelectedIndex >= 0)
                    {
                        sNesQuestionID = rbk.Items[rbk.SelectedIndex].Value;
                        sNesQuestionText = rbk.Items[rbk.SelectedIndex].Text;
                        lblErrNesQuestion.Visible = false;
                    }
                    else
                    {
                        blnRet = false;
                        lblErrNesQuestion.Visible = true;
                    }
                }

                // 利用時間
                Panel pnlOptionTime = (Panel)item.FindControl("pnlOptionTimeBd");
                DropDownList ddOptionTime = (DropDownList)pnlOptionTime.FindControl("ddOptionTimeBd");
                Label lblOptionTime = (Label)pnlOptionTime.FindControl("lblOptionTimeBd");

                // The time choice is required only while its dropdown is visible.
                if (ddOptionTime.Visible)
                {
                    Label lblErrOptionTime = (Label)item.FindControl("lblErrOptionTimeBd");

                    if (ddOptionTime.SelectedIndex >= 0)
                    {
                        sOptionTimeID = ddOptionTime.SelectedItem.Value;
                        sOptionTimeText = ddOptionTime.SelectedItem.Text;
                        lblErrOptionTime.Visible = false;
                    }
                    else
                    {
                        blnRet = false;
                        lblErrOptionTime.Visible = true;
                    }
                }

                // 利用内容
                Panel pnlOtherQuestion = (Panel)item.FindControl("pnlOtherQuestionBd");
                CheckBoxList cblOtherQuestion = (CheckBoxList)pnlOtherQuestion.FindControl("cblOtherQuestionBd");

                // Checked boxes are joined in list order into comma-separated IDs and texts.
                if (cblOtherQuestion.Visible)
                {
                    for (int i2 = 0; i2 < cblOtherQuestion.Items.Count; i2++)
                    {
                        if (cblOtherQuestion.Items[i2].Selected)
                        {
                            if (sOtherQuestionID.Length > 0)
                            {
                                sOtherQuestionID += ",";
                                sOtherQuestionText += ",";
                            }

                            sOtherQuestionID += cblOtherQuestion.Items[i2].Value;
                            sOtherQuestionText += cblOtherQuestion.Items[i2].Text;
                        }
                    }
                }

                FormOption option = new FormOption();

                option.N_OPTION_ID = sOptionID;
                option.S_OPTION_NAME = sOptionName;
                // Thousands separators are stripped from the displayed prices, so "12,500" is
                // stored as "12500".
                option.N_BASE_PRICE = sBasePrice.Replace(",", "");
                option.N_DISP_PRICE = sDisPrice.Replace(",", "");
                option.B_COUNT_FLAG = hdnCountFlag.Text;
                option.N_RESERVE_NUM = sUnitNum;

                // Only count flag "2" replaces the price unit with the label text.
                if ("2".Equals(option.B_COUNT_FLAG))
                {
                    option.S_PRICE_UNIT = lblUnitNumVal.Text;
                }
                
                option.S_NES_QUESTION_TITLE = lblNesQuestion.Text;
                option.N_NES_QUESTION_ID = sNesQuestionID;
                option.S_NES_QUESTION_TEXT = sNesQuestionText;
                option.N_OPTION_TIME_ID = sOptionTimeID;
                option.S_OPTION_TIME_TITLE = lblOptionTime.Text;
                option.S_OPTION_TIME_TEXT = sOptionTimeText;
                option.S_OTHER_QUESTION_ID = sOtherQuestionID;
                option.S_OTHER_QUESTION_TEXT = sOtherQuestionText;

                // Finds the stored birthday option with the same ID and replaces it, which keeps
                // the list's order and count unchanged.
                for (int i3 = 0; i3 < _arg.birthdayOptionList.Count; i3++)
                {
                    FormOption optTmp = _arg.getBridtdayOption(i3);

                    if (option.N_OPTION_ID.Equals(optTmp.N_OPTION_ID))
                    {
                        // ArrayList内の要素を上書きする
                        _arg.birthdayOptionList[i3] = option;
                        break;
                    }
                }
            }

            return blnRet;
        }

        /// <summary>
        /// 次へボタンイベントハンドラ。
        /// </summary>
        /// <param name="sender">object</param>
        /// <param name="e">System.EventArgs</param>
        private void btNext_Click(object sender, System.EventArgs e)
        {
            // The page instance is new on each request and its field starts empty, so the
            // FormReserve saved by ExecBind is restored from the hidden label first.
            string sForm = this.hdnFormReserve.Text;
            FormReserveSerializer serializer = new FormReserveSerializer();
            _arg = serializer.Deserialize(sForm);

            

            // Both readers run before the result is checked, so error labels in both lists are
            // updated even when the first one fails.
            bool blRtn1 = this.setOptionSelect();

            bool blRtn2 = this.setBirthSelect();

            if (!blRtn1 || !blRtn2)
            {
                // On any missing selection the page re-renders with its error labels visible and
                // does not transfer.
                return;
            }

            // Every visible required input has a value, so the updated FormReserve moves on to the
            // confirmation page.
            Server.Transfer("ReserveConf.aspx");
        }
    }
}
