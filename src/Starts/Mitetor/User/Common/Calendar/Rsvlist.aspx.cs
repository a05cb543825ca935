/*
 * Shows a seven-day grid of prices and availability for one facility's plans and lets the user
 * change the plan category, the person count (1 to 4) and the week shown. The conditions live in
 * session and are mirrored into labels. On first load GetConditions takes them from a transferring
 * MailInfo handler, the paraD value or session; then ColorInit paints the header and ShowFormInfo
 * binds the category list and the repeater. On postback ReSetSession rebuilds the fields from the
 * labels and writes them back to session before any click handler runs. The person, week and
 * category handlers store a new value in session and Server.Transfer back to this page, and a day
 * click sends the row's data on to the login URL.
 */
using System;
using System.Data;
using System.Drawing;
using System.Text;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Configuration;

using Starts.Mitetor.Common.User;
using Starts.Mitetor.TravelBusiness;
using Systems.Web.Error;
using LogDb;
using Starts.Mitetor.User.Common.Mail;

namespace Starts.Mitetor.User.Common.Calendar
{
	/// <summary>
	/// Rsvlist の概要の説明です。
	/// </summary>
	public class Rsvlist : System.Web.UI.Page
	{
		#region ■フィールド
		/// <summary>
		/// Default values. Each one is overwritten by GetConditions or ReSetSession before it is
		/// used. A plan ID of -1 stays in effect when session holds no plan ID.
		/// </summary>
		private int m_facility_ID = -1;
		private int m_plan_ID = -1;
		/// <summary>
		/// Must be between 1 and 4, because ColorInit looks up the tdNumber and lnkbtNumber
		/// controls by appending this value to the name.
		/// </summary>
		private int m_lodg_Num = 2;
		private string m_Plan_Category = "-1";

		/// <summary>
		/// Holds the first of the seven displayed days. On first load it is shifted by
		/// sysOZDate.OZDate hours, the same offset added wherever this page works out today.
		/// </summary>
		private DateTime m_dtFrom = DateTime.Now;
		private string root_url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"];
		private string htl_url = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"];
        private SystemSetup sysOZDate = new SystemSetup();

		protected System.Web.UI.WebControls.HyperLink hylHotelName;
		protected System.Web.UI.WebControls.Label lblFacilityName;
		protected System.Web.UI.WebControls.Label lblFacilityId;
		protected System.Web.UI.WebControls.DropDownList drpdlFormType;
		protected System.Web.UI.WebControls.Button btSelectPlanCarendar;
		protected System.Web.UI.WebControls.LinkButton lnkbtNumber1;
		protected System.Web.UI.WebControls.LinkButton lnkbtNumber2;
		protected System.Web.UI.WebControls.LinkButton lnkbtNumber3;
		protected System.Web.UI.WebControls.LinkButton lnkbtNumber4;
		protected System.Web.UI.WebControls.Label lblPerson;
		protected System.Web.UI.WebControls.LinkButton lnkbtPrev;
		protected System.Web.UI.WebControls.LinkButton lnkbtNow;
		protected System.Web.UI.WebControls.LinkButton lnkbtNext;
		protected System.Web.UI.WebControls.Label lblDay0;
		protected System.Web.UI.WebControls.Label lblDay1;
		protected System.Web.UI.WebControls.Label lblDay2;
		protected System.Web.UI.WebControls.Label lblDay3;
		protected System.Web.UI.WebControls.Label lblDay4;
		protected System.Web.UI.WebControls.Label lblDay5;
		protected System.Web.UI.WebControls.Label lblDay6;
		protected System.Web.UI.WebControls.Label lblRsrvDate;
		protected System.Web.UI.WebControls.Label lblPlanCategory;
		protected System.Web.UI.WebControls.Repeater rpWeek;
		protected System.Web.UI.WebControls.Image imgAttention;
		protected System.Web.UI.WebControls.Label lblAttention;
		protected System.Web.UI.WebControls.Image imgCancel;
		protected System.Web.UI.WebControls.Label lblCancel_Attention;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdFacilityName1;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdFacilityName2;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdNumber1;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdNumber2;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdNumber3;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdNumber4;
		protected System.Web.UI.HtmlControls.HtmlTableRow trDayTitle;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdDay0;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdDay1;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdDay2;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdDay3;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdDay4;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdDay5;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdDay6;

        /// <summary>
        /// Inline style strings, one per displayed day index 0 to 6, filled by ColorInit. Plain
        /// weekdays get an empty string. The array is public so it can be read outside this class.
        /// </summary>
        public string[] CellBackColor = new string[7];

		/// <summary>
		/// Indexed by (int)DayOfWeek, so Sunday is at index 0.
		/// </summary>
		private string[] weeks = { "日", "月", "火", "水", "木", "金", "土" };
		#endregion

		#region ■Page_Load
		private void Page_Load(object sender, System.EventArgs e)
		{
            // POSTで遷移してセッションがない場合はトップに強制リダイレクトする
            if (Session["SSHEADKIND"] == null) Response.Redirect("http://www.travel-mall.example/");
            // Both session checks run outside the try, so the redirect is not turned into the
            // error-page redirect below.
            if (Session["SSHEADKIND"] == null) Response.Redirect("http://www.travel-mall.example/");

			try
			{
				if (Page.IsPostBack == false)
				{
                    // The shift must happen before GetConditions, which uses m_dtFrom as the
                    // default start date when session has none.
                    m_dtFrom = m_dtFrom.AddHours(sysOZDate.OZDate);
					GetConditions();
					// ColorInit runs after the conditions are loaded, because it needs m_lodg_Num,
					// m_Plan_Category and m_dtFrom.
					ColorInit();
					ShowFormInfo();
				}
				else
				{
					// Restores the state from the labels, so the click handlers that follow see
					// the values that were displayed.
					ReSetSession();
					ColorInit();
				}

				//プランカテゴリー作成
				if (m_Plan_Category == "0")
				{
					// Category "0" only shows the two-person view, in line with GetConditions,
					// which forces the count to 2 for that category. The 2-person button is never
					// disabled.
					lnkbtNumber1.Enabled = false;
					lnkbtNumber3.Enabled = false;
					lnkbtNumber4.Enabled = false;
				}
				else
				{
					lnkbtNumber1.Enabled = true;
					lnkbtNumber3.Enabled = true;
					lnkbtNumber4.Enabled = true;
				}
			}
			catch
			{
				// Any exception on the load path ends here. Examples are a missing session key, an
				// unparsable number or date, or a person count outside 1 to 4 that makes a
				// FindControl cast fail.
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr3002=");
			}
		}
		#endregion

        #region ◆パブリック関連◆

		/// <summary>
		/// 祝日かどうかを判定する
		/// </summary>
		public bool IsHoliday(DateTime date)
		{
			// Asks for holidays in the range from date to date, so any returned row means the day
			// is a holiday. ColorInit calls this once for each of the seven days.
			Misc m = new Misc();
			DataTable dtHoli = m.GetHolidayList(date, date);
			if (dtHoli.Rows.Count > 0)
			{
				return true;
			}
			else
			{
				return false;
			}
		}
        #endregion

        #region ◇プライベート関連◇
        
		#region ■GetConditions 条件取得
		/// <summary>
		///条件を取得
		/// </summary>
		private void GetConditions()
		{
			//メールトランスファー
			if (this.Context.Handler is MailInfo)
			{
				// After a Server.Transfer from a MailInfo page, Context.Handler is still that
				// page, so its values seed the session conditions.
				MailInfo mail = (MailInfo)this.Context.Handler;

				Session.Add("SS_RSV_FACILITY_ID", mail.FacilityId);
				// An empty or "-1" person count falls back to 2.
				if (mail.PersonNum == "" || mail.PersonNum == "-1") Session.Add("SS_RSV_LODG_NUM", "2");
				else Session.Add("SS_RSV_LODG_NUM", mail.PersonNum);
				Session.Add("SS_RSV_PLAN_ID", mail.PlanID);
				Session.Add("SS_RSV_PLAN_CATEGORY", mail.PlanCategory);
				Session.Add("SS_RSV_STAY_FROM_DAY", mail.CheckInDate);
			}
			else if (Request["paraD"] != null && Request["paraD"] != "")
			{
				// A non-empty paraD overrides the stored start date. The week navigation handlers
				// transfer with an empty paraD, so the date they stored is kept.
				Session.Add("SS_RSV_STAY_FROM_DAY", Request["paraD"]);
			}
			//遷移
			#region 条件のチェック
			//プラン種別が無い場合２人で見る
			m_Plan_Category = Session["SS_RSV_PLAN_CATEGORY"].ToString();
			// Calling ToString on a missing session entry throws, which Page_Load turns into the
			// error redirect.
			m_facility_ID = Int32.Parse(Session["SS_RSV_FACILITY_ID"].ToString());
			// Category "0" always resets the count to 2, even when session already holds another
			// value.
			if (Session["SS_RSV_LODG_NUM"] == null || m_Plan_Category == "0") { Session.Add("SS_RSV_LODG_NUM", "2"); }
			m_lodg_Num = Int32.Parse(Session["SS_RSV_LODG_NUM"].ToString());
			if (Session["SS_RSV_PLAN_ID"] != null)
				m_plan_ID = Int32.Parse(Session["SS_RSV_PLAN_ID"].ToString());
			// With no stored start date, the shifted current date is used and saved to session.
			if (Session["SS_RSV_STAY_FROM_DAY"] == null) Session.Add("SS_RSV_STAY_FROM_DAY", m_dtFrom.ToString("yyyy/MM/dd"));
			m_dtFrom = DateTime.Parse(Session["SS_RSV_STAY_FROM_DAY"].ToString());
			#endregion

			// These labels carry the conditions across postbacks. ReSetSession and Click_StockLink
			// read them back.
			lblFacilityId.Text = m_facility_ID.ToString();
			lblPerson.Text = m_lodg_Num.ToString();
			lblPlanCategory.Text = m_Plan_Category;
			// After this, Prev is disabled when going back seven days would land before today. For
			// example, a start three days after today would land four days before today, so Prev
			// is disabled.
			lblRsrvDate.Text = m_dtFrom.ToString("yyyy/MM/dd");

			//現在日付をチェックして、前へのリンク使用可、不可の処理
			if (m_dtFrom.AddDays(-7).Date < DateTime.Now.AddHours(sysOZDate.OZDate).Date)
                lnkbtPrev.Enabled = false;
			else
                lnkbtPrev.Enabled = true;

			//プランカテゴリー作成
			if (m_Plan_Category == "0")
			{
				lnkbtNumber1.Enabled = false;
				lnkbtNumber3.Enabled = false;
				lnkbtNumber4.Enabled = false;
			}
		}
		#endregion

		#region ■ColorInit カラー初期化
		/// <summary>
		/// カラー初期化
		/// </summary>
		private void ColorInit()
		{
			// Colors the header by category. Unknown categories keep the colors from the markup.
			switch (m_Plan_Category)
			{
				case "0":
					tdFacilityName1.BgColor = "#FFCCCC";
					tdFacilityName2.BgColor = "#FFCCCC";
					trDayTitle.BgColor = "#E0E0E0";
					break;
				case "3":
					tdFacilityName1.BgColor = "#C0FFFF";
					tdFacilityName2.BgColor = "#C0FFFF";
					trDayTitle.BgColor = "#C0C0C0";
					break;
				case "4":
					tdFacilityName1.BgColor = "#FFC040";
					tdFacilityName2.BgColor = "#FFC040";
					trDayTitle.BgColor = "#C0C0C0";
					break;
				case "5":
					tdFacilityName1.BgColor = "#FFB5B6";
					tdFacilityName2.BgColor = "#FFB5B6";
					trDayTitle.BgColor = "#C0C0C0";
					break;
				default:
					break;
			}

			//人数
			HtmlTableCell tdNum = (HtmlTableCell)Page.FindControl("tdNumber" + m_lodg_Num);
			// Highlights the cell and link for the current person count. If the count has no
			// matching control, FindControl returns null and the next line throws.
			tdNum.BgColor = "#5E3328";
			LinkButton lnkBtNum = (LinkButton)Page.FindControl("lnkbtNumber" + m_lodg_Num);
			lnkBtNum.ForeColor = Color.White;

			//日付
			for (int i = 0; i < 7; i++)
			{
				HtmlTableCell day = (HtmlTableCell)this.Page.FindControl("tdDay" + i);

				DateTime dt = m_dtFrom.AddDays(i);
				Label lbl = (Label)this.FindControl("lblDay" + i);
				// Builds a two-line header such as "MM/dd" followed by the weekday character.
				lbl.Text = dt.ToString("MM/dd") + "<br>" + weeks[(Int32)dt.DayOfWeek];

				// Cleared first so that weekdays do not keep a style from an earlier call.
				CellBackColor[i] = "";

				//土日
                if (dt.DayOfWeek == DayOfWeek.Sunday || IsHoliday(dt))
				{
					// Sunday or holiday is checked first, so a Saturday that is a holiday gets the
					// holiday color.
					day.BgColor = "#ffc0c0";
					CellBackColor[i] = "background:#ffc0c0";
				}
                else if (dt.DayOfWeek == DayOfWeek.Saturday)
				{
					day.BgColor = "#c0ffff";
					CellBackColor[i] = "background:#c0ffff";

				}
			}
		}
		#endregion

		#region ■ShowFormInfo FormInfoを表示
		/// <summary>
		/// FormInfoを表示
		/// </summary>
		private void ShowFormInfo()
		{
			//予約表オブジェクト生成
			Stock stock = new Stock();
			Plan plan = new Plan();
			//プラン種別表示処理
			DataTable dtTable = plan.GetPlanCategoryListByFacility(m_facility_ID);
			// Fills the category drop-down from the categories this facility offers.
			CreateCombBox(dtTable);
			//ｒｐｗｅｅｋバインド表示
			DataTable dtresult = stock.GetConditionsListByNum(m_facility_ID, m_plan_ID, m_lodg_Num, m_dtFrom, m_dtFrom.AddDays(6),m_Plan_Category);
			// The data is the seven-day range m_dtFrom to m_dtFrom+6, filtered by plan, person
			// count and category. rpWeek_ItemDataBound runs for each item during DataBind.
			rpWeek.DataSource = dtresult;
			rpWeek.DataBind();
			//設備表示
			DataTable dtTable1 = plan.GetFacilityInfoByFacilityId(m_facility_ID);
			// Only the first row is used, because the loop breaks after it.
			foreach (DataRow dr in dtTable1.Rows)
			{
				lblFacilityName.Text = dr["FACILITY_NAME"].ToString();
				lblFacilityId.Text = dr["FACILITY_ID"].ToString();
				hylHotelName.Text = lblFacilityName.Text + "(ホテルTOP)";
				// The facility ID is padded to four digits, so 12 becomes "0012".
				hylHotelName.NavigateUrl = htl_url + m_facility_ID.ToString().PadLeft(4, '0');

				lblAttention.Text = Utility.ConvertBr(Utility.ToStr(dr["ATTENTION"]));
				lblCancel_Attention.Text = Utility.ConvertBr(Utility.ToStr(dr["CANCEL_ATTENTION"]));

				break;
			}
		}

		#endregion

		#region ■Click_StockLink 日時クリック
		protected void Click_StockLink(object sender, EventArgs e)
		{
			// 行番号は NamingContainer、日番号はボタンIDの末尾から取る
			RepeaterItem stockItem = (RepeaterItem)((LinkButton)sender).NamingContainer;
			// The row comes from the NamingContainer and the day offset from the button ID. For
			// example, "lbtStock3" in the third row gives where = {"2","3"}.
			string[] where = { stockItem.ItemIndex.ToString(), ((LinkButton)sender).ID.Replace("lbtStock", "") };

			// Builds a positional, comma-joined list of 17 values: facility, plan and room data,
			// prices, the booking date, two empty fields, the header kind from session, the cell
			// state and the person count.
			StringBuilder all = new StringBuilder();
			all.Append(lblFacilityName.Text);
			all.Append(",");
			all.Append(lblFacilityId.Text);
			all.Append(",");
			all.Append(((Label)stockItem.FindControl("lblLodgingMax")).Text);
			all.Append(",");
			all.Append(((Label)stockItem.FindControl("lblLodgingMin")).Text);
			all.Append(",");
			all.Append(((Label)stockItem.FindControl("lblPlanNM")).Text);
			all.Append(",");
			all.Append(((Label)stockItem.FindControl("lblPlanId")).Text);
			all.Append(",");
            // rpWeek.Items at index where[0] is the same item as stockItem. The day suffix selects
            // that day's price label.
            all.Append(((Label)rpWeek.Items[Int32.Parse(where[0])].FindControl("lblPlanBasePrice" + where[1])).Text);
			all.Append(",");
            all.Append(((Label)rpWeek.Items[Int32.Parse(where[0])].FindControl("lblPlanDispPrice" + where[1])).Text);
			all.Append(",");
			all.Append(((Label)stockItem.FindControl("lblPlanType")).Text);
			all.Append(",");
			all.Append(((Label)stockItem.FindControl("lblRoomName")).Text);
			all.Append(",");
			DateTime parseRsvDate = System.DateTime.Parse(lblRsrvDate.Text);
            // The booking date is the displayed start plus the day offset. For example, a start of
            // the 10th with offset 3 gives the 13th.
            DateTime RsvDate = parseRsvDate.AddDays(int.Parse(where[1]));
			all.Append(RsvDate.ToString("yyyy/MM/dd"));
			all.Append(",");
			all.Append("");
			all.Append(",");
			all.Append("");
			all.Append(",");
			all.Append(lblFacilityName.Text);
			all.Append(",");
			all.Append(Session["SSHEADKIND"]);
			all.Append(",");
			all.Append(((Label)rpWeek.Items[Int32.Parse(where[0])].FindControl("lblState" + where[1])).Text);
			all.Append(",");
			all.Append(lblPerson.Text);

			// The whole list is URL-encoded into paraO, next to a fixed paraP=N.
			Response.Redirect(ConfigurationSettings.AppSettings["URL_LOGIN"] + "?paraP=N&paraO=" + HttpUtility.UrlEncodeUnicode(all.ToString()));
		}
		#endregion

		#region ■CreateCombBox プラン種別リスト作成
		/// <summary>
		/// プラン種別リスト作成
		/// </summary>
		private void CreateCombBox(DataTable dtList)
		{
			//事前に該当するプランがあるかチェック
			bool isPlanChkResult = false;

			// A two-column source table for the drop-down, with display text and category value.
			DataTable dt = new DataTable();
			dt.Columns.Add(new DataColumn("TEXT", typeof(string)));
			dt.Columns.Add(new DataColumn("VALUE", typeof(string)));
			foreach (DataRow dr in dtList.Rows)
			{
				DataRow dataRow = dt.NewRow();
				string plancategory = dr["PLAN_CATEGORY_ID"].ToString();
				// Records whether the current category is among those offered, so it can be
				// preselected after binding.
				if (plancategory == this.m_Plan_Category)
				{
					//プレセット情報がある場合
					isPlanChkResult = true;
				}

				switch (plancategory)
				{
					case "0":
						dataRow["TEXT"] = "8800円のプレミアムステイ";
						dataRow["VALUE"] = plancategory;
						break;
					case "3":
						dataRow["TEXT"] = "15800円のシングルステイ";
						dataRow["VALUE"] = plancategory;
						break;
					case "4":
						dataRow["TEXT"] = "7800円のガールズプラン";
						dataRow["VALUE"] = plancategory;
						break;
					case "5":
						dataRow["TEXT"] = "ExampleMallの憧れステイ";
						dataRow["VALUE"] = plancategory;
						break;
					default:
						break;
				}
				// A row is added for every input row. An unrecognised category adds a row with
				// empty TEXT and VALUE.
				dt.Rows.Add(dataRow);
			}
			drpdlFormType.DataSource = dt;
			drpdlFormType.DataTextField = "TEXT";
			drpdlFormType.DataValueField = "VALUE";
			drpdlFormType.DataBind();

			// When the current category is not offered, the drop-down keeps its default first
			// item.
			if (isPlanChkResult == true)
			{
				//該当のプランがある場合は指定のプランを選択状態にする
				drpdlFormType.SelectedValue = this.m_Plan_Category;
			}

			// With no categories, both the drop-down and its select button are disabled.
			if (dt.Rows.Count < 1)
			{
				this.drpdlFormType.Enabled = false;
				this.btSelectPlanCarendar.Enabled = false;
			}
		}
		#endregion

		#region ■btSelectPlan_Click プラン選択
		protected void btSelectPlan_Click(object sender, EventArgs e)
		{
			//プランカテゴリーを取得
			string plan_Category = drpdlFormType.SelectedValue;

			//遷移
			Session.Add("SS_RSV_PLAN_CATEGORY", plan_Category);
			// Only the category changes. The transferred page reads it from session in
			// GetConditions.
			Server.Transfer(root_url + "Calendar/Rsvlist.aspx");

		}
		#endregion

        private void rpWeek_ItemDataBound(object sender, RepeaterItemEventArgs e)
        {
            // Sets the plan-name link for each row. Categories 0, 3 and 4 link to a fixed page
            // under the facility's URL, category 5 builds a detail URL with plan, facility,
            // category and count, and any other category leaves the link unchanged.
            HyperLink hylPlanName = (HyperLink)e.Item.FindControl("hylPlanName");
            Label lblPlanId = (Label)e.Item.FindControl("lblPlanId");
            String planid = lblPlanId.Text;
            String fid = this.m_facility_ID.ToString().PadLeft(4, '0');

            // 続けて予約ボタン用
            if (m_Plan_Category == "0")
            {
                hylPlanName.NavigateUrl = htl_url + fid + "/8800.aspx";
            }
            else if (m_Plan_Category == "3")
            {
                hylPlanName.NavigateUrl = htl_url + fid + "/single.aspx";
            }
            else if (m_Plan_Category == "4")
            {
                hylPlanName.NavigateUrl = htl_url + fid + "/girls.aspx";
            }
            else if (m_Plan_Category == "5")
            {
                hylPlanName.NavigateUrl = root_url + "Search/PlanDetail.aspx?PID=" + planid + "&FID=" + this.m_facility_ID + "&CID=" + this.m_Plan_Category + "&PSN=" + this.m_lodg_Num;
            }
        }


        private void ReSetSession()
        {
		// This runs on every postback from Page_Load, before any click event, so the handlers
		// below work from the values last shown rather than from stale session values.
		Session.Add("SS_RSV_FACILITY_ID",lblFacilityId.Text);
		m_lodg_Num =Int32.Parse(lblPerson.Text);
		Session.Add("SS_RSV_LODG_NUM",lblPerson.Text);
		m_Plan_Category =lblPlanCategory.Text;
		Session.Add("SS_RSV_PLAN_CATEGORY",lblPlanCategory.Text);
		// Parses the yyyy/MM/dd text written by GetConditions.
		m_dtFrom =DateTime.Parse(lblRsrvDate.Text);
		Session.Add("SS_RSV_STAY_FROM_DAY",lblRsrvDate.Text);
        }
        #endregion

        #region ◎人数設定◎

        #region ■lnkbtNumber1_Click 人数設定＿１
        private void lnkbtNumber1_Click(object sender, System.EventArgs e)
        {
            //条件チェック
            m_lodg_Num = 1;
            // Each person button stores its count in session and transfers back to this page,
            // which re-reads the count in GetConditions. Setting the field and label here does not
            // affect the transferred page.
            lblPerson.Text = "1";
            Session.Add("SS_RSV_LODG_NUM", "1");
            //遷移
            Server.Transfer(root_url + "Calendar/Rsvlist.aspx");
        }
        #endregion

        #region ■lnkbtNumber2_Click 人数設定＿２
        private void lnkbtNumber2_Click(object sender, System.EventArgs e)
        {
            //条件チェック
            m_lodg_Num = 2;
            lblPerson.Text = "2";
            Session.Add("SS_RSV_LODG_NUM", "2");
            //遷移
            Server.Transfer(root_url + "Calendar/Rsvlist.aspx");
        }
        #endregion

        #region ■lnkbtNumber3_Click 人数設定＿３
        private void lnkbtNumber3_Click(object sender, System.EventArgs e)
        {
            //条件チェック
            m_lodg_Num = 3;
            lblPerson.Text = "3";
            Session.Add("SS_RSV_LODG_NUM", "3");
            //遷移
            Server.Transfer(root_url + "Calendar/Rsvlist.aspx");
        }
        #endregion

        #region ■lnkbtNumber4_Click
        private void lnkbtNumber4_Click(object sender, System.EventArgs e)
        {
            //条件チェック
            m_lodg_Num = 4;
            lblPerson.Text = "4";
            Session.Add("SS_RSV_LODG_NUM", "4");
            //遷移
            Server.Transfer(root_url + "Calendar/Rsvlist.aspx");
        }
        #endregion

        #endregion

        #region ◎年月表示◎
        #region ■lnkbtPrev_Click
        /// <summary>
        /// Never moves the start before today. When going back seven days would pass today, the
        /// start becomes today. For example, a start two days after today becomes today.
        /// </summary>
        private void lnkbtPrev_Click(object sender, System.EventArgs e)
        {
            //現在日付より前へは行かないように
            if (m_dtFrom.AddDays(-7).Date < DateTime.Now.AddHours(sysOZDate.OZDate).Date)
                Session.Add("SS_RSV_STAY_FROM_DAY", DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));
            else
                Session.Add("SS_RSV_STAY_FROM_DAY", m_dtFrom.AddDays(-7).ToString("yyyy/MM/dd"));

            ////遷移
            Server.Transfer(root_url + "Calendar/Rsvlist.aspx" + "?paraD=");
        }
        #endregion

        #region ■lnkbtNow_Click
        private void lnkbtNow_Click(object sender, System.EventArgs e)
        {
            // Resets the start to today, using the same hour offset as the rest of the page.
            Session.Add("SS_RSV_STAY_FROM_DAY", DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));
            ////遷移
            Server.Transfer(root_url + "Calendar/Rsvlist.aspx" + "?paraD=");
        }
        #endregion

        #region ■lnkbtNext_Click
        private void lnkbtNext_Click(object sender, System.EventArgs e)
        {
            // Moves forward seven days with no upper limit.
            Session.Add("SS_RSV_STAY_FROM_DAY", m_dtFrom.AddDays(7).ToString("yyyy/MM/dd"));
            ////遷移
            Server.Transfer(root_url + "Calendar/Rsvlist.aspx" + "?paraD=");
        }
        #endregion
        #endregion

        #region Web フォーム デザイナで生成されたコード
        override protected void OnInit(EventArgs e)
        {
            //
            // CODEGEN: この呼び出しは ASP.NET Web フォーム デザイナで必要です。
            //
            InitializeComponent();
            // InitializeComponent attaches Page_Load and the click and ItemDataBound handlers
            // before base.OnInit runs. Click_StockLink and btSelectPlan_Click are not attached
            // here.
            base.OnInit(e);
        }

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.lnkbtNumber1.Click += new System.EventHandler(this.lnkbtNumber1_Click);
            this.lnkbtNumber2.Click += new System.EventHandler(this.lnkbtNumber2_Click);
            this.lnkbtNumber3.Click += new System.EventHandler(this.lnkbtNumber3_Click);
            this.lnkbtNumber4.Click += new System.EventHandler(this.lnkbtNumber4_Click);
            this.lnkbtPrev.Click += new System.EventHandler(this.lnkbtPrev_Click);
            this.lnkbtNow.Click += new System.EventHandler(this.lnkbtNow_Click);
            this.lnkbtNext.Click += new System.EventHandler(this.lnkbtNext_Click);
            this.rpWeek.ItemDataBound += new System.Web.UI.WebControls.RepeaterItemEventHandler(this.rpWeek_ItemDataBound);
            this.Load += new System.EventHandler(this.Page_Load);

        }
        #endregion

	}
}
