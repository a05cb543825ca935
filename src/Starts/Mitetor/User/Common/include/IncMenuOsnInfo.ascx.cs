/*
 * Builds an onsen search form as a user control: an area list grouped by prefecture with facility
 * counts, a year/month/day date, a plan type, a price range and an adult count. On the first
 * request of category 2, Page_Load fills every list through FillAreaDropDownList and
 * FillSearchKeys, then restores earlier choices from session. Choosing an area writes a condition
 * flag and ID to session and leaves for an area or facility result page. The search button writes
 * the date, plan, price range and count to session for btnSearch_Click's target page and for the
 * next Page_Load. When FLAG_TEST is true, the local tables at the end replace the area and misc
 * data sources.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Text.RegularExpressions;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Common;
using Starts.Mitetor.Log;

namespace Starts.Mitetor.User.Common.include
{
    /// <summary>
    /// ユーザサイド共通・検索条件コントロールクラス
    /// </summary>
    public class IncMenuOsnInfo : System.Web.UI.UserControl
    {
        #region 温泉検索条件のセッション列挙型参照値
        /// <summary>
        /// 温泉検索条件のセッション列挙型参照値
        /// </summary>
        //利用日
        private const string PARA_KEY_DATE = "PARA_KEY_DATE";
        //プランタイプ
        private const string PARA_KEY_PLAN_TYPE_ID = "PARA_KEY_PLAN_TYPE_ID";
        //プランタイプ
        private const string PARA_KEY_PLAN_TYPE_NAME = "PARA_KEY_PLAN_TYPE_NAME";
        //割引最小値
        private const string PARA_KEY_FROM_PRICE = "PARA_KEY_FROM_PRICE";
        //割引最大値
        private const string PARA_KEY_TO_PRICE = "PARA_KEY_TO_PRICE";
        //大人人数
        private const string PARA_KEY_NUM = "PARA_KEY_NUM";
        //プラン
        private const string PARA_INDEX_PLAN_TYPE = "PARA_INDEX_PLAN_TYPE";
        //割引範囲
        private const string PARA_INDEX_PRICE = "PARA_INDEX_PRICE";
        //大人人数
        private const string PARA_INDEX_NUM = "PARA_INDEX_NUM";
        //検索条件
        private const string PARA_CONDITION_FLAG = "ConditionFlg";
        //エリアＩＤ
        private const string PARA_CONDITION_ID = "ConditionID";
        //県名
        private const string PARA_PREFECTURE_NAME = "PrefectureName";
        #endregion

        /// <summary>
        /// エリアステーション.カテゴリーIDを取得する
        /// </summary>
        private int categoryId = 0;
        /// <summary>
        /// Data sources used only when FLAG_TEST is false: area supplies the prefecture/area rows
        /// and misc the plan types.
        /// </summary>
        private Area area = new Area();
        private Misc misc = new Misc();
        /// <summary>
        /// Read once per control instance from the TestFlag setting; a missing setting gives false,
        /// because Convert.ToBoolean returns false for a null string.
        /// </summary>
        bool FLAG_TEST = Convert.ToBoolean(ConfigurationSettings.AppSettings["TestFlag"]);
        #region
        /// <summary>
        /// Controls declared in the markup; ASP.NET binds them by ID, so renaming one needs the
        /// same change in the .ascx.
        /// </summary>
        protected System.Web.UI.WebControls.DropDownList AreaDropDownList;
        protected System.Web.UI.WebControls.DropDownList NumDropDownList;
        protected System.Web.UI.WebControls.DropDownList YearDropDownList;
        protected System.Web.UI.WebControls.DropDownList MonthDropDownList;
        protected System.Web.UI.WebControls.DropDownList DayDropDownList;
        protected System.Web.UI.WebControls.DropDownList PlanTypeDropDownList;
        protected System.Web.UI.WebControls.DropDownList PriceDropDownList;
        protected System.Web.UI.WebControls.Button btnSearch;
        protected System.Web.UI.WebControls.Label Label1;
        protected System.Web.UI.WebControls.Label Label2;
        #endregion

        #region
        /// <summary>
        /// ユーザサイド共通・検索条件初始化
        /// 検索条件エリアを選択して、温泉・ホテル一覧検索画面へ遷移する
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Page_Load(object sender, System.EventArgs e)
        {

            // Outside test mode Session["SSHEADKIND"] must exist, since ToString on a missing
            // entry throws. "H" maps to 1, "O" to 2 and anything else to 3; in test mode
            // categoryId keeps its initial 0.
            if (!FLAG_TEST)
            {
              switch (Session["SSHEADKIND"].ToString())
              {
                case "H":
                    categoryId = 1;
                    break;
                case "O":
                    categoryId = 2;
                    break;
                default:
                    categoryId = 3;
                    break;
              }
            }
            // Only category 2 builds the form; other categories leave every list empty. Lists are
            // filled only on the first request, not on postbacks.
            if(2.Equals(categoryId))
            {
                if (!IsPostBack)
                {
                    //都道府県を取得
                    DataTable dt = null;
                    if (!FLAG_TEST)
                        dt = area.GetListWithCount(categoryId);
                    else
                        dt = GetListWithCount(categoryId);
                    // Both fill calls must come before the selection restore below, because
                    // SelectedValue and SelectedIndex need the items to exist.
                    FillAreaDropDownList(dt);

                    //年月日/プラン/料金の値をクリアして、プルダウンリストを生成する
                    FillSearchKeys();

                    //セッション取得、再びセット
                    //SessionDateTime
                    if (Session[PARA_KEY_DATE] != null)
                    {
                        // The date is written by btnSearch_Click. Year and month repeat what
                        // FillSearchKeys already chose, and the day exists because FillSearchKeys
                        // built the day list for that same month.
                        DateTime searchDate = (DateTime)Session[PARA_KEY_DATE];
                        string year = searchDate.Year.ToString();
                        string month = searchDate.Month.ToString();
                        string day = searchDate.Day.ToString();
                        YearDropDownList.SelectedValue = year;
                        MonthDropDownList.SelectedValue = month;
                        DayDropDownList.SelectedValue = day;
                    }
                    else
                    {
                        //初期表示は、システム年月日をセット
                        YearDropDownList.SelectedValue = DateTime.Now.Year.ToString();
                        // Today's values always exist: the year list starts with the current year
                        // and the day list was built for the current month.
                        MonthDropDownList.SelectedValue = DateTime.Now.Month.ToString();
                        DayDropDownList.SelectedValue = DateTime.Now.Day.ToString();
                    }

                    //プラン
                    if (Session[PARA_INDEX_PLAN_TYPE] != null)
                        PlanTypeDropDownList.SelectedIndex = int.Parse(Session[PARA_INDEX_PLAN_TYPE].ToString());

                    //割引プルダウン
                    if (Session[PARA_INDEX_PRICE] != null)
                        PriceDropDownList.SelectedIndex = int.Parse(Session[PARA_INDEX_PRICE].ToString());

                    //大人人数プルダウン
                    if (Session[PARA_INDEX_NUM] != null)
                        NumDropDownList.SelectedIndex = int.Parse(Session[PARA_INDEX_NUM].ToString());
                }
            }
        }

        /// <summary>
        /// エリア情報を取得する（都道府県を取得）
        /// </summary>
        /// <param name="dt"></param>
        private void FillAreaDropDownList(DataTable dt)
        {
            // Name of the prefecture whose group is being built. Grouping is by name only, so rows
            // of one prefecture must be adjacent, and the ID of a group's first row becomes the
            // heading value.
            string sPrefectureNameBak = string.Empty;
            
            // タイトル数値
            this.AreaDropDownList.Items.Add(string.Empty);
            // Value "-1" marks the all-facilities entry that AreaDropDownList_SelectedIndexChanged
            // redirects on.
            this.AreaDropDownList.Items.Add(new ListItem("全掲載温泉", "-1"));

            // 変数の初期化。
            int row = 0;
            // Running facility total of the current prefecture group.
            int iSum = 0;
            // List index of the current prefecture heading; -1 until the first one is added.
            int prevIndex = -1;

            // Trace with the local test rows: items become "", all, 東京都(11), ┣新宿(7), ┗赤坂・六本木(4),
            // 神奈川県(9), ┗みなとみらい(9), 千葉県(18), ┣舞浜・浦安(6), ┗幕張(12).
            foreach (DataRow dr in dt.Rows)
            {
                string sPrefecture = dr["S_PREFECTURE_NAME"].ToString();
                string nPrefecture = dr["N_PREFECTURE_ID"].ToString();
                string sArea = dr["S_AREA_NAME"].ToString();
                string nArea = dr["N_AREA_ID"].ToString();
                int cnt = Convert.ToInt32(dr["N_FACILITY_COUNT"]);

                // 都道府県名が以前のものと一致しない場合以下の処理を続ける。
                if (string.Empty.Equals(sPrefectureNameBak) || !sPrefectureNameBak.Equals(sPrefecture))
                {
                    sPrefectureNameBak = sPrefecture;
                    // プルダウンの表示に取得データを入力する。
                    AreaDropDownList.Items.Add(new ListItem(sPrefecture, nPrefecture));

                    // Closes the previous group by appending its total to its heading, e.g. 東京都
                    // becomes 東京都(11).
                    if (-1 != prevIndex) {
                        AreaDropDownList.Items[prevIndex].Text = AreaDropDownList.Items[prevIndex].Text + "(" + iSum + ")";
                    }
                    prevIndex = AreaDropDownList.Items.Count - 1;
                    // Count > 3 holds only from the second heading on. The item at Count-2 is the
                    // previous group's last area, and Substring(1) drops its "┣" so it can be
                    // prefixed with "┗".
                    if (AreaDropDownList.Items.Count > 3) {
                        AreaDropDownList.Items[AreaDropDownList.Items.Count - 2].Text = "┗" + AreaDropDownList.Items[AreaDropDownList.Items.Count - 2].Text.Substring(1, AreaDropDownList.Items[AreaDropDownList.Items.Count - 2].Text.Length - 1);
                    }
                    // 数値の値を初期化する。
                    iSum = 0;
                }

                // Only the table's last row gets "┗" here; earlier groups' last areas are fixed at
                // 184. The value is the area ID plus "00" (123 gives "12300"), and the selection
                // handler strips those two characters.
                if ((dt.Rows.Count - 1) > row)
                    this.AreaDropDownList.Items.Add(new ListItem("┣" + sArea + "(" + cnt.ToString() + ")", nArea + "00"));
                else
                    this.AreaDropDownList.Items.Add(new ListItem("┗" + sArea + "(" + cnt.ToString() + ")", nArea + "00"));

                row++;
                iSum += cnt;
            }

            // The last group is closed after the loop. With an empty table prevIndex stays -1 and
            // only the two fixed items exist.
            if (-1 != prevIndex) {
                AreaDropDownList.Items[prevIndex].Text = AreaDropDownList.Items[prevIndex].Text + "(" + iSum + ")";
            }
        }

        /// <summary>
        /// 条件を取得する
        /// </summary>
        private void FillSearchKeys()
        {
            // ==========================================
            // ValComのプルダウンメニュー初期化
            // ==========================================
            CommApi comm = new Starts.Mitetor.Common.CommApi();
            // The same comm object is reused for the price list with only psKey changed, so the
            // file and section are shared.
            comm.psFile = Server.MapPath(ConfigurationSettings.AppSettings["URL_ROOT"] + "Value/ValCom.val");
            // 人数
            comm.psSec = "PlanSrchRslt";
            comm.psKey = "Val_Num";
            DataTable dt = comm.GetValFileSepCombo(',');
            // Adding a string makes text and value both the Key column; there is no blank entry,
            // so some count is always selected.
            foreach (DataRow dr in dt.Rows)
            {
                string key = dr["Key"].ToString();
                this.NumDropDownList.Items.Add(key);
            }
            // ==========================================
            // 初期表示は、システム年月日をセット
            // ==========================================
            this.YearDropDownList.Items.Add(DateTime.Now.Year.ToString());
            // 翌年を追加
            this.YearDropDownList.Items.Add(Convert.ToString(DateTime.Now.Year+1));
            // The year list holds only the current and next year.
            for (int k = 1; k <= 12; k++)
                this.MonthDropDownList.Items.Add(k.ToString());

            //セッション取得、再びセット
            //SessionDateTime
            if (Session[PARA_KEY_DATE] != null)
            {
                // The stored year must be the current or next year, because SelectedValue throws
                // ArgumentOutOfRangeException for a value that is not in a non-empty list.
                DateTime searchDate = (DateTime)Session[PARA_KEY_DATE];
                string year = searchDate.Year.ToString();
                string month = searchDate.Month.ToString();
                this.YearDropDownList.SelectedValue = year;
                this.MonthDropDownList.SelectedValue = month;
            }
            else
            {
                //初期表示は、システム年月日をセット
                this.YearDropDownList.SelectedValue = DateTime.Now.Year.ToString();
                // The day list is built from whatever year and month end up selected, e.g. 2024/2
                // gives days 1–29, so it exists before Page_Load sets the day.
                this.MonthDropDownList.SelectedValue = DateTime.Now.Month.ToString();
            }

            //日にち
            FreshDaysList(int.Parse(this.YearDropDownList.SelectedValue), int.Parse(this.MonthDropDownList.SelectedValue));

            // プラン
            DataTable typeList = null;
            // Both sources must return N_PLAN_TYPE_ID and S_PLAN_TYPE_NAME columns.
            if (!FLAG_TEST)
                typeList = misc.GetPlanTypeList();
            else
                typeList = GetPlanTypeList();

            // The blank first entry (value "-1", empty text) is what btnSearch_Click stores when
            // no plan type is chosen.
            this.PlanTypeDropDownList.Items.Add(new ListItem(string.Empty, (-1).ToString()));
            foreach (DataRow dr in typeList.Rows)
            {
                string id = dr["N_PLAN_TYPE_ID"].ToString();
                string name = dr["S_PLAN_TYPE_NAME"].ToString();
                this.PlanTypeDropDownList.Items.Add(new ListItem(name, id));
            }
            //料金
            comm.psKey = "Val_Price";
            // Price entries are also added by string, so each value is the value file's text, e.g.
            // a range joined by "～".
            DataTable priceList = comm.GetValFileSepCombo(',');
             
            // The blank entry's value is "-1", so btnSearch_Click stores it as a lower bound of
            // "-1".
            this.PriceDropDownList.Items.Add(new ListItem(string.Empty, (-1).ToString()));
            foreach (DataRow dr in priceList.Rows)
            {
                string key = dr["Key"].ToString();
                this.PriceDropDownList.Items.Add(key);
            }
        }

        /// <summary>
        /// 費用日にちボックスを更新
        /// </summary>
        /// <param name="month"></param>
        private void FreshDaysList(int year, int month)
        {
            this.DayDropDownList.Items.Clear();
            // DaysInMonth gives, e.g., 29 for (2024, 2) and 28 for (2025, 2). Clearing drops the
            // earlier day selection, so the day list starts again at its first item.
            int days = DateTime.DaysInMonth(year, month);
            for (int i = 1; i <= days; i++)
                this.DayDropDownList.Items.Add(i.ToString());
        }

        /// <summary>
        /// エリアドロップダウンリスト変更時処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void AreaDropDownList_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // Items are classified by their text: empty, tree-marked areas, or prefecture
            // headings.
            string selectedItemText = this.AreaDropDownList.SelectedItem.Text;
            char[] str = { '┣', '┗' };
            // The blank first item does nothing.
            if (string.Empty.Equals(selectedItemText)) return;
            // The all-facilities item leaves through Response.Redirect without storing any
            // condition.
            if ("-1" == this.AreaDropDownList.SelectedItem.Value)
                Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/FacilitySrchRslt.aspx");
            else if (selectedItemText.IndexOfAny(str) > -1)
            {
                // Area item: flag "2", and the ID is the value without its last two characters, so
                // "12300" becomes "123". Session.Add replaces any entry with the same key.
                Session.Add(PARA_CONDITION_FLAG, "2");
                Session.Add(PARA_CONDITION_ID, this.AreaDropDownList.SelectedItem.Value.Substring(0,this.AreaDropDownList.SelectedValue.Length-2));
                // preserveForm false means the target page does not get this form's posted values;
                // it reads the session entries instead.
                Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/AreaSrchRslt.aspx", false);
            }
            else
            {
                // Prefecture heading: flag "1", the prefecture ID, and the name before "(", so
                // "東京都(11)" gives "東京都". Every heading gets "(total)" appended, so "(" is always
                // present.
                Session.Add(PARA_CONDITION_FLAG, "1");
                Session.Add(PARA_CONDITION_ID, this.AreaDropDownList.SelectedItem.Value);
                Session.Add(PARA_PREFECTURE_NAME, selectedItemText.Substring(0,selectedItemText.IndexOf("(")));
                Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/AreaSrchRslt.aspx", false);
            }
        }

        /// <summary>
        /// 検索ボタンクリック
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnSearch_Click(object sender, System.EventArgs e)
        {
            //---利用日
            Session[PARA_KEY_DATE] = Convert.ToDateTime(this.YearDropDownList.SelectedValue + "/" + this.MonthDropDownList.SelectedValue + "/" + this.DayDropDownList.SelectedValue);
            //---プランタイプ
            Session.Add(PARA_KEY_PLAN_TYPE_ID, this.PlanTypeDropDownList.SelectedItem.Value);
            // The index lets Page_Load restore the selection later; the value and text are for the
            // result page.
            Session.Add(PARA_INDEX_PLAN_TYPE, this.PlanTypeDropDownList.SelectedIndex.ToString());
            Session.Add(PARA_KEY_PLAN_TYPE_NAME, this.PlanTypeDropDownList.SelectedItem.Text);
            // The price value is the value file's text for the chosen entry.
            string Price = this.PriceDropDownList.SelectedValue;
            Session.Add(PARA_INDEX_PRICE, this.PriceDropDownList.SelectedIndex.ToString());
            // The old upper bound is removed first, so a choice without one does not keep the
            // previous search's bound.
            Session.Remove(PARA_KEY_TO_PRICE);
            if (!string.Empty.Equals(Price))
            {
                // Split on the full-width "～": one part sets only the lower bound, and two parts
                // set both, e.g. "5000～10000" gives 5000 and 10000. Index 1, the first entry after
                // the blank, forces the lower bound to "0".
                string[] range = Price.Split('～');
                if (1 == range.Length)
                    Session.Add(PARA_KEY_FROM_PRICE, range[0]);
                else if (2 == range.Length)
                {
                    if (this.PriceDropDownList.SelectedIndex == 1)
                            Session.Add(PARA_KEY_FROM_PRICE, "0");
                    else
                            Session.Add(PARA_KEY_FROM_PRICE, range[0]);
                    Session.Add(PARA_KEY_TO_PRICE, range[1]);
                }
            }
            // The regex keeps only leading digits, so a value of "2" followed by text stores "2";
            // the index is stored either way.
            if (!string.Empty.Equals(this.NumDropDownList.SelectedValue))
            {
                Session.Add(PARA_INDEX_NUM, this.NumDropDownList.SelectedIndex.ToString());

                // 数字以外の文字列を除く
                Match match = Regex.Match(this.NumDropDownList.SelectedValue, @"^\d+");
                if (match.Success)
                    Session.Add(PARA_KEY_NUM, match.Value);
            }
            // Transfers to the plan search result page, which reads the session entries written
            // above.
            Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/PlanSrchRslt.aspx", false);
        }

        /// <summary>
        /// 年ドロップダウンリスト変更時処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void YearDropDownList_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // Rebuilds the days for the new year, e.g. February goes from 29 days in 2024 to 28 in
            // 2025.
            FreshDaysList(int.Parse(this.YearDropDownList.SelectedValue), int.Parse(this.MonthDropDownList.SelectedValue));
        }

        /// <summary>
        /// 月ドロップダウンリスト変更時処理
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void MonthDropDownList_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            // Same refresh as the year handler; moving from month 1 to 4 shrinks the list from 31
            // to 30 days.
            FreshDaysList(int.Parse(this.YearDropDownList.SelectedValue), int.Parse(this.MonthDropDownList.SelectedValue));            
        }
        #endregion
        #region Web フォーム デザイナ生成のコード 
        /// <summary>
        /// Handlers are wired before base.OnInit, so Page_Load is attached before the Load event
        /// fires.
        /// </summary>
        override protected void OnInit(EventArgs e)
        {
            //
            // CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナにより必要です。
            //
            InitializeComponent();
            base.OnInit(e);
        }
        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {    
            this.AreaDropDownList.SelectedIndexChanged += new System.EventHandler(this.AreaDropDownList_SelectedIndexChanged);
            this.YearDropDownList.SelectedIndexChanged += new System.EventHandler(this.YearDropDownList_SelectedIndexChanged);
            this.MonthDropDownList.SelectedIndexChanged += new System.EventHandler(this.MonthDropDownList_SelectedIndexChanged);
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            this.Load += new System.EventHandler(this.Page_Load);
        }
        #endregion

        #region プラン種別リスト CREATE DataTable
        /// <summary>
        /// Fixed plan types 1–6 with the columns FillSearchKeys reads; after the blank entry they
        /// occupy indices 1–6.
        /// </summary>
        private DataTable GetPlanTypeList() {
            DataTable dt = new DataTable();
            dt.Columns.Add(new DataColumn("N_PLAN_TYPE_ID", typeof(int)));
            dt.Columns.Add(new DataColumn("S_PLAN_TYPE_NAME", typeof(string)));

            DataRow dr1 = dt.NewRow();
            dr1["N_PLAN_TYPE_ID"] = 1;
            dr1["S_PLAN_TYPE_NAME"] = "全種別";
            dt.Rows.Add(dr1);
            
            DataRow dr2 = dt.NewRow();
            dr2["N_PLAN_TYPE_ID"] = 2;
            dr2["S_PLAN_TYPE_NAME"] = "素泊り";
            dt.Rows.Add(dr2);
            
            DataRow dr3 = dt.NewRow();
            dr3["N_PLAN_TYPE_ID"] = 3;
            dr3["S_PLAN_TYPE_NAME"] = "朝食付";
            dt.Rows.Add(dr3);
            
            DataRow dr4 = dt.NewRow();
            dr4["N_PLAN_TYPE_ID"] = 4;
            dr4["S_PLAN_TYPE_NAME"] = "夕食付";
            dt.Rows.Add(dr4);

            DataRow dr5 = dt.NewRow();
            dr5["N_PLAN_TYPE_ID"] = 5;
            dr5["S_PLAN_TYPE_NAME"] = "２食付";
            dt.Rows.Add(dr5);
            
            DataRow dr6 = dt.NewRow();
            dr6["N_PLAN_TYPE_ID"] = 6;
            dr6["S_PLAN_TYPE_NAME"] = "その他";
            dt.Rows.Add(dr6);
            
            return dt;
        }
        #endregion
        #region GetListWithCount
        /// <summary>
        /// Fixed area rows with the five columns FillAreaDropDownList reads, ordered so rows of the
        /// same prefecture are adjacent. The two 東京都 rows carry IDs 12 and 13, but only 12 becomes
        /// the heading value.
        /// </summary>
        private DataTable GetListWithCount(int categoryId) {
            DataTable dt = new DataTable();
            dt.Columns.Add(new DataColumn("N_AREA_ID", typeof(int)));
            dt.Columns.Add(new DataColumn("S_AREA_NAME", typeof(string)));
            dt.Columns.Add(new DataColumn("N_PREFECTURE_ID", typeof(int)));
            dt.Columns.Add(new DataColumn("S_PREFECTURE_NAME", typeof(string)));
            dt.Columns.Add(new DataColumn("N_FACILITY_COUNT", typeof(int)));
            
            DataRow dr1 = dt.NewRow();
            dr1["N_AREA_ID"] = 123;
            dr1["S_AREA_NAME"] = "新宿";
            dr1["N_PREFECTURE_ID"] = 12;
            dr1["S_PREFECTURE_NAME"] = "東京都";
            dr1["N_FACILITY_COUNT"] = 7;
            dt.Rows.Add(dr1);
            
            DataRow dr2 = dt.NewRow();
            dr2["N_AREA_ID"] = 124;
            dr2["S_AREA_NAME"] = "赤坂・六本木";
            dr2["N_PREFECTURE_ID"] = 13;
            dr2["S_PREFECTURE_NAME"] = "東京都";
            dr2["N_FACILITY_COUNT"] = 4;
            dt.Rows.Add(dr2);
            
            DataRow dr3 = dt.NewRow();
            dr3["N_AREA_ID"] = 125;
            dr3["S_AREA_NAME"] = "みなとみらい";
            dr3["N_PREFECTURE_ID"] = 14;
            dr3["S_PREFECTURE_NAME"] = "神奈川県";
            dr3["N_FACILITY_COUNT"] = 9;
            dt.Rows.Add(dr3);
            
            DataRow dr4 = dt.NewRow();
            dr4["N_AREA_ID"] = 126;
            dr4["S_AREA_NAME"] = "舞浜・浦安";
            dr4["N_PREFECTURE_ID"] = 15;
            dr4["S_PREFECTURE_NAME"] = "千葉県";
            dr4["N_FACILITY_COUNT"] = 6;
            dt.Rows.Add(dr4);
            
            DataRow dr5 = dt.NewRow();
            dr5["N_AREA_ID"] = 127;
            dr5["S_AREA_NAME"] = "幕張";
            dr5["N_PREFECTURE_ID"] = 16;
            dr5["S_PREFECTURE_NAME"] = "千葉県";
            dr5["N_FACILITY_COUNT"] = 12;
            dt.Rows.Add(dr5);

            return dt;
        }
        #endregion

    }
}
