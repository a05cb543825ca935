/*
 * Builds a hotel search menu as a user control. On first load it fills an area list that groups
 * areas under prefecture headers with facility counts, and fills guest-count, date, plan-type and
 * price lists; it then reselects the values kept in Session. Choosing an area stores the
 * prefecture or area id in Session and transfers to the area results page. The search button
 * writes the date, plan type, price range and guest count to Session before transferring to the
 * plan results page. Year and month changes rebuild the day list so only real dates can be picked.
 */
namespace Starts.Mitetor.User.Common.include
{
	using System;
	using System.Configuration;
	using System.Data;
	using System.Text.RegularExpressions;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.HtmlControls;
	using System.Web.UI.WebControls;
	using Starts.Mitetor.TravelBusiness;
	using Starts.Mitetor.Common;

	public class IncMenuHtlInfo : System.Web.UI.UserControl
	{
		#region 定数定義
		/// <summary>
		/// Session keys: PARA_KEY_* hold search values and PARA_INDEX_* hold selected list indexes,
		/// which Page_Load reads back to restore the menu.
		/// </summary>
		private const string PARA_KEY_DATE					= "PARA_KEY_DATE";
		private const string PARA_KEY_PLAN_TYPE_ID			= "PARA_KEY_PLAN_TYPE_ID";
		private const string PARA_KEY_PLAN_TYPE_NAME		= "PARA_KEY_PLAN_TYPE_NAME";

		private const string PARA_KEY_FROM_PRICE			= "PARA_KEY_FROM_PRICE";
		private const string PARA_KEY_TO_PRICE				= "PARA_KEY_TO_PRICE";
		private const string PARA_KEY_NUM					= "PARA_KEY_NUM";

		private const string PARA_INDEX_PLAN_TYPE			= "PARA_INDEX_PLAN_TYPE";
		private const string PARA_INDEX_PRICE				= "PARA_INDEX_PRICE";
		private const string PARA_INDEX_NUM					= "PARA_INDEX_NUM";
		private const string PARA_INDEX_DATE				= "PARA_INDEX_DATE"; 

		private const string PARA_CONDITION_FLAG			= "ConditionFlg";
		private const string PARA_CONDITION_ID				= "ConditionID";
		private const string PARA_PREFECTURE_NAME			= "PrefectureName";
		#endregion
		#region ControlDefinition
		protected System.Web.UI.WebControls.DropDownList	AreaDropDownList;
		protected System.Web.UI.WebControls.DropDownList	NumDropDownList;
		protected System.Web.UI.WebControls.DropDownList	YearDropDownList;
		protected System.Web.UI.WebControls.DropDownList	MonthDropDownList;
		protected System.Web.UI.WebControls.DropDownList	DayDropDownList;
		protected System.Web.UI.WebControls.DropDownList	PlanTypeDropDownList;
		protected System.Web.UI.WebControls.DropDownList	PriceDropDownList;
		protected System.Web.UI.WebControls.Button			btnSearch;
		#endregion
		#region インスタンスの生成
		Area area					= new Area();
		Misc misc					= new Misc();
		#endregion
		/// <summary>
		/// Chooses between the data classes and the built-in tables below; a missing setting gives
		/// false, and text other than a boolean throws when the control is constructed.
		/// </summary>
		private bool FLAG_TEST		= Convert.ToBoolean(ConfigurationSettings.AppSettings["TestFlag"]);
		private int categoryId;

		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.Label Label2;

		/// <summary>
		/// Area lists and saved choices are loaded only on the first request and only when
		/// categoryId is 1; on postbacks the lists are not rebuilt here.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			// 旅行代理店側は88リンク対応のため、
			// 地区一覧取得を切り替える
			if (!FLAG_TEST)
			switch (Session["SSHEADKIND"].ToString())
			{
				// Maps the session head kind to a category: "H" is 1, "O" is 2 and anything else
				// is 3.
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

			// 旅行代理店＜エリア一覧＞
			if (1.Equals(categoryId))
			{
				if(!IsPostBack)
				{
					DataTable dt = null;

					if (!FLAG_TEST)
						dt = area.GetListWithCount88(categoryId);
					else
						dt = GetListWithCount(categoryId);
					// Must run before the selections below, since SelectedValue and SelectedIndex
					// can only pick items that already exist.
					FillAreaDropDownList(dt);
					FillSearchKeys();
					if(Session[IncMenuHtlInfo.PARA_KEY_DATE]!=null)
					{
						// The restored year must be this year or next, the only two year items;
						// the day list was already built for the stored month by FillSearchKeys.
						DateTime dateKey			= (DateTime)Session[IncMenuHtlInfo.PARA_KEY_DATE];
						string yearKey				= dateKey.Year.ToString();
						string monthKey				= dateKey.Month.ToString();
						string dayKey				= dateKey.Day.ToString();
						YearDropDownList.SelectedValue	= yearKey;
						MonthDropDownList.SelectedValue	= monthKey;
						DayDropDownList.SelectedValue	= dayKey;
					}
					else
					{
						YearDropDownList.SelectedValue	= DateTime.Now.Year.ToString();
						MonthDropDownList.SelectedValue	= DateTime.Now.Month.ToString();
						DayDropDownList.SelectedValue	= DateTime.Now.Day.ToString();
					}

					// Indexes are stored as strings by btnSearch_Click and parsed back here.
					if(Session[IncMenuHtlInfo.PARA_INDEX_PLAN_TYPE]!=null)
						PlanTypeDropDownList.SelectedIndex	= int.Parse(Session[IncMenuHtlInfo.PARA_INDEX_PLAN_TYPE].ToString());
					if(Session[IncMenuHtlInfo.PARA_INDEX_PRICE]!=null)
						PriceDropDownList.SelectedIndex		= int.Parse(Session[IncMenuHtlInfo.PARA_INDEX_PRICE].ToString());
					if(Session[IncMenuHtlInfo.PARA_INDEX_NUM]!=null)
						NumDropDownList.SelectedIndex		= int.Parse(Session[IncMenuHtlInfo.PARA_INDEX_NUM].ToString());

				}
			}
		}
		/// <summary>
		/// Rows must arrive grouped by prefecture name, as a header is added whenever the name
		/// changes. With the test data the list becomes: blank, all hotels, "東京都(11)", "┣新宿(7)",
		/// "┗赤坂・六本木(4)", "神奈川県(9)", "┗みなとみらい(9)", "千葉県(18)", "┣舞浜・浦安(6)", "┗幕張(12)".
		/// </summary>
		private void FillAreaDropDownList(DataTable dt)
		{
			string	prefectureName			= string.Empty;

			AreaDropDownList.Items.Add(string.Empty);
			AreaDropDownList.Items.Add(new ListItem("全掲載ホテル", "-1"));
			int count						= 0;
			int preCount					= 0;
			// Index of the current prefecture header, or -1 before the first one; its facility
			// total is appended once the next header or the end is reached.
			int countTmp					= -1;
			foreach(DataRow dr in dt.Rows)
			{
				string prefectureNameTmp	= dr["S_PREFECTURE_NAME"].ToString();
				string prefectureCdTmp		= dr["N_PREFECTURE_ID"].ToString();
				string areaNameTmp			= dr["S_AREA_NAME"].ToString();
				string areaCdTmp			= dr["N_AREA_ID"].ToString();
				int facilityCntTmp			= Convert.ToInt32(dr["N_FACILITY_COUNT"]);

				// Grouping is by name, not id, so the two 東京都 rows with ids 12 and 13 share one
				// header whose value is 12.
				if (string.Empty.Equals(prefectureName) || !prefectureName.Equals(prefectureNameTmp))
				{
					prefectureName			= prefectureNameTmp;
					AreaDropDownList.Items.Add(new ListItem(prefectureNameTmp, prefectureCdTmp));
					if (-1 != countTmp)
					{
						ListItem pli		= AreaDropDownList.Items[countTmp];
						pli.Text			= pli.Text + "(" + preCount + ")";
					}
					countTmp				= AreaDropDownList.Items.Count - 1;
					// With more than three items a previous group exists, so the item just before
					// the new header is that group's last area; its first character is swapped for
					// "┗".
					if (AreaDropDownList.Items.Count > 3)
					{
						ListItem pli		= AreaDropDownList.Items[AreaDropDownList.Items.Count - 2];
						pli.Text			= "┗" + pli.Text.Substring(1, pli.Text.Length - 1);
					}

					preCount				= 0;
				}

				// Only the last row of the table gets "┗" here; earlier group ends are relabeled
				// when the next header is added.
				if (dt.Rows.Count - 1 > count)
				{
					// The value is the area id with "00" appended, e.g. "12300"; the handler
					// strips those two characters to tell areas from prefectures.
					AreaDropDownList.Items.Add(new ListItem("┣"+areaNameTmp+"("+facilityCntTmp+")", areaCdTmp + "00"));
				}
				else
				{
					AreaDropDownList.Items.Add(new ListItem("┗"+areaNameTmp+"("+facilityCntTmp+")", areaCdTmp + "00"));
				}
				count++;
				preCount					+= facilityCntTmp;
			}
			// Closes the last group, which no later header would total.
			if (-1 != countTmp)
			{
				ListItem pli				= AreaDropDownList.Items[countTmp];
				pli.Text					= pli.Text + "(" + preCount + ")";
			}
		}
		
		/// <summary>
		/// Guest-count and price choices come from the value file's "PlanSrchRslt" section; each
		/// row's "Key" becomes both text and value.
		/// </summary>
		private void FillSearchKeys()
		{
			CommApi comm					= new CommApi();
			comm.psFile						= Server.MapPath(ConfigurationSettings.AppSettings["URL_ROOT"]+"Value/ValCom.val");
			comm.psSec						= "PlanSrchRslt";
			comm.psKey						= "Val_Num";
			DataTable dtNum					= comm.GetValFileSepCombo(',');

			foreach(DataRow dr in dtNum.Rows)
			{
				string key					= dr["Key"].ToString();
				NumDropDownList.Items.Add(key);
			}

			// Only this year and next are offered, which bounds any date that can be restored or
			// searched.
			YearDropDownList.Items.Add(DateTime.Now.Year.ToString());
			YearDropDownList.Items.Add(Convert.ToString(DateTime.Now.Year+1));
			for(int i=1;i<=12;i++)
				MonthDropDownList.Items.Add(i.ToString());
			if(Session[IncMenuHtlInfo.PARA_KEY_DATE]!=null)
			{
				DateTime dateKey			= (DateTime)Session[IncMenuHtlInfo.PARA_KEY_DATE];
				string yearKey				= dateKey.Year.ToString();
				string monthKey				= dateKey.Month.ToString();
				YearDropDownList.SelectedValue	= yearKey;
				MonthDropDownList.SelectedValue	= monthKey;
			}
			else
			{
				YearDropDownList.SelectedValue	= DateTime.Now.Year.ToString();
				MonthDropDownList.SelectedValue	= DateTime.Now.Month.ToString();
			}
			FreshDaysList(int.Parse(YearDropDownList.SelectedValue), int.Parse(MonthDropDownList.SelectedValue));

			DataTable dtCommon = null;

			if (!FLAG_TEST)
				dtCommon = misc.GetPlanTypeList();
			else
				dtCommon = GetPlanTypeList();
			// The blank first item has value "-1", so SelectedIndex 0 means no plan type.
			PlanTypeDropDownList.Items.Add(new ListItem(string.Empty, (-1).ToString()));
			for(int i=0;i<dtCommon.Rows.Count;i++)
			{
				string planTypeId			= dtCommon.Rows[i]["N_PLAN_TYPE_ID"].ToString();
				string planTypeName			= dtCommon.Rows[i]["S_PLAN_TYPE_NAME"].ToString();
				PlanTypeDropDownList.Items.Add(new ListItem(planTypeName, planTypeId));
			}

			// Reuses the same file and section, switching only the key.
			comm.psKey						= "Val_Price";
			DataTable dtPrice				= comm.GetValFileSepCombo(',');
			PriceDropDownList.Items.Add(new ListItem(string.Empty, (-1).ToString()));
			foreach(DataRow dr in dtPrice.Rows)
			{
				string key					= dr["Key"].ToString();
				PriceDropDownList.Items.Add(key);
			}
		}
		/// <summary>
		/// Clearing and refilling resets the selected day to the first item; e.g. a leap-year
		/// February gives 29 entries.
		/// </summary>
		private void FreshDaysList(int year, int month)
		{
			DayDropDownList.Items.Clear();
			int daysInMonth = DateTime.DaysInMonth(year, month);
			for(int i=1;i<=daysInMonth;i++)
				DayDropDownList.Items.Add(i.ToString());
		}
		private void AreaDropDownList_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Prefectures and areas are told apart by the tree characters in the text, not by the
			// value.
			string selectedItemText = AreaDropDownList.SelectedItem.Text;
			char[] prefectureIndex = new char[] {'┣', '┗'};
			if (string.Empty.Equals(selectedItemText))
			{
				return;
			}

			if ("-1" == AreaDropDownList.SelectedItem.Value)
			{
				//全掲載ホテル
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"]+"Search/FacilitySrchRslt.aspx");
			}
			else if (selectedItemText.IndexOfAny(prefectureIndex) > -1)
			{
				//地区の場合
				Session.Add(IncMenuHtlInfo.PARA_CONDITION_FLAG, "2");
				// Drops the two characters appended in FillAreaDropDownList, so "12300" becomes
				// area id "123".
				Session.Add(IncMenuHtlInfo.PARA_CONDITION_ID, AreaDropDownList.SelectedItem.Value.Substring(0, AreaDropDownList.SelectedValue.Length - 2));
				Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"]+"Search/AreaSrchRslt.aspx", false);
			}
			else
			{
				//都道府県の場合
				Session.Add(IncMenuHtlInfo.PARA_CONDITION_FLAG, "1");
				Session.Add(IncMenuHtlInfo.PARA_CONDITION_ID, AreaDropDownList.SelectedItem.Value);
				// Takes the text before the count, so "東京都(11)" gives "東京都".
				Session.Add(IncMenuHtlInfo.PARA_PREFECTURE_NAME, selectedItemText.Substring(0, selectedItemText.IndexOf("(")));
				Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"]+"Search/AreaSrchRslt.aspx", false);
			}
		}

		private void btnSearch_Click(object sender, System.EventArgs e)
		{
			// Builds "year/month/day" from the lists; FreshDaysList keeps the day within the
			// month.
			Session.Add(IncMenuHtlInfo.PARA_KEY_DATE, Convert.ToDateTime(YearDropDownList.SelectedValue + "/" + MonthDropDownList.SelectedValue + "/" + DayDropDownList.SelectedValue) );
			Session.Add(IncMenuHtlInfo.PARA_KEY_PLAN_TYPE_ID, PlanTypeDropDownList.SelectedItem.Value);
			Session.Add(IncMenuHtlInfo.PARA_INDEX_PLAN_TYPE, PlanTypeDropDownList.SelectedIndex.ToString());
			Session.Add(IncMenuHtlInfo.PARA_KEY_PLAN_TYPE_NAME, PlanTypeDropDownList.SelectedItem.Text);
			// Price items have no separate value, so this is the shown text; the blank item yields
			// "-1", which has no '～' and is stored as the lower bound.
			String price = PriceDropDownList.SelectedValue;
			Session.Add(IncMenuHtlInfo.PARA_INDEX_PRICE, PriceDropDownList.SelectedIndex.ToString());
			// Removed first so a one-sided price does not keep an upper bound from an earlier
			// search.
			Session.Remove(IncMenuHtlInfo.PARA_KEY_TO_PRICE);
			if (!string.Empty.Equals(price))
			{
				// Splits on the full-width tilde, e.g. "5000～10000" gives lower 5000 and upper
				// 10000.
				String[] prices = price.Split(new char[]{'～'});
				if (1 == prices.Length)
					Session.Add(IncMenuHtlInfo.PARA_KEY_FROM_PRICE, prices[0]);
				else if (2 == prices.Length)
				{
					// The first real price option takes 0 as its lower bound, whatever text
					// precedes the tilde.
					if (PriceDropDownList.SelectedIndex == 1)
						Session.Add(IncMenuHtlInfo.PARA_KEY_FROM_PRICE, "0");
					else
						Session.Add(IncMenuHtlInfo.PARA_KEY_FROM_PRICE, prices[0]);
					Session.Add(IncMenuHtlInfo.PARA_KEY_TO_PRICE, prices[1]);
				}
			}
			if (!string.Empty.Equals(NumDropDownList.SelectedValue))
			{
				Session.Add(IncMenuHtlInfo.PARA_INDEX_NUM, NumDropDownList.SelectedIndex.ToString());
				// Keeps only the leading digits, e.g. a value starting "12" stores "12"; with no
				// leading digits the number key is not written.
				Match match				= Regex.Match(NumDropDownList.SelectedValue, @"^\d+");
				if (match.Success)
					Session.Add(IncMenuHtlInfo.PARA_KEY_NUM, match.Value);
			}
			Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"]+"Search/PlanSrchRslt.aspx");
		}

		private void YearDropDownList_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			FreshDaysList(int.Parse(YearDropDownList.SelectedValue), int.Parse(MonthDropDownList.SelectedValue));
		}

		private void MonthDropDownList_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			FreshDaysList(int.Parse(YearDropDownList.SelectedValue), int.Parse(MonthDropDownList.SelectedValue));
		}

		#region Web フォーム デザイナで生成されたコード 
		/// <summary>
		/// Handlers are wired before base.OnInit so Page_Load is subscribed before the Load event.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}
		private void InitializeComponent()
		{    
			this.AreaDropDownList.SelectedIndexChanged += new System.EventHandler(this.AreaDropDownList_SelectedIndexChanged);
			this.YearDropDownList.SelectedIndexChanged += new System.EventHandler(this.YearDropDownList_SelectedIndexChanged);
			this.MonthDropDownList.SelectedIndexChanged += new System.EventHandler(this.MonthDropDownList_SelectedIndexChanged);
			this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		#region DataTable(探索条件)
		/// <summary>
		/// Six fixed plan types with the column names FillSearchKeys reads, used when FLAG_TEST is
		/// set.
		/// </summary>
		private DataTable GetPlanTypeList()
		{
			DataTable planTable				= new DataTable();
			planTable.Columns.Add(new DataColumn("N_PLAN_TYPE_ID", typeof(int)));
			planTable.Columns.Add(new DataColumn("S_PLAN_TYPE_NAME", typeof(string)));

			DataRow plantype				= planTable.NewRow();
			plantype["N_PLAN_TYPE_ID"]		= 1;
			plantype["S_PLAN_TYPE_NAME"]	= "全種別";
			planTable.Rows.Add(plantype);
			plantype						= planTable.NewRow();
			plantype["N_PLAN_TYPE_ID"]		= 2;
			plantype["S_PLAN_TYPE_NAME"]	= "素泊り";
			planTable.Rows.Add(plantype);
			plantype						= planTable.NewRow();
			plantype["N_PLAN_TYPE_ID"]		= 3;
			plantype["S_PLAN_TYPE_NAME"]	= "朝食付";
			planTable.Rows.Add(plantype);
			plantype						= planTable.NewRow();
			plantype["N_PLAN_TYPE_ID"]		= 4;
			plantype["S_PLAN_TYPE_NAME"]	= "夕食付";
			planTable.Rows.Add(plantype);
			plantype						= planTable.NewRow();
			plantype["N_PLAN_TYPE_ID"]		= 5;
			plantype["S_PLAN_TYPE_NAME"]	= "２食付";
			planTable.Rows.Add(plantype);
			plantype						= planTable.NewRow();
			plantype["N_PLAN_TYPE_ID"]		= 6;
			plantype["S_PLAN_TYPE_NAME"]	= "その他";
			planTable.Rows.Add(plantype);
			return planTable;
		}
		#endregion

		#region testData
		/// <summary>
		/// Five sample rows in the shape FillAreaDropDownList expects, already grouped by
		/// prefecture name.
		/// </summary>
		private DataTable GetListWithCount(int categoryId)
		{

			DataTable dt = new DataTable();
			dt.Columns.Add(new DataColumn("N_AREA_ID",typeof(int)));
			dt.Columns.Add(new DataColumn("S_AREA_NAME",typeof(string)));

			dt.Columns.Add(new DataColumn("N_PREFECTURE_ID",typeof(int)));
			dt.Columns.Add(new DataColumn("S_PREFECTURE_NAME",typeof(string)));
			dt.Columns.Add(new DataColumn("N_FACILITY_COUNT",typeof(int)));

			DataRow r = dt.NewRow();
			r["N_AREA_ID"] = 123;
			r["S_AREA_NAME"] = "新宿";
			r["N_PREFECTURE_ID"] = 12;
			r["S_PREFECTURE_NAME"] = "東京都";
			r["N_FACILITY_COUNT"] = 7;

			dt.Rows.Add(r);

			r = dt.NewRow();
			r["N_AREA_ID"] = 124;
			r["S_AREA_NAME"] = "赤坂・六本木";
			r["N_PREFECTURE_ID"] = 13;
			r["S_PREFECTURE_NAME"] = "東京都";
			r["N_FACILITY_COUNT"] = 4;

			dt.Rows.Add(r);

			r = dt.NewRow();
			r["N_AREA_ID"] = 125;
			r["S_AREA_NAME"] = "みなとみらい";
			r["N_PREFECTURE_ID"] = 14;
			r["S_PREFECTURE_NAME"] = "神奈川県";
			r["N_FACILITY_COUNT"] = 9;

			dt.Rows.Add(r);

			r = dt.NewRow();
			r["N_AREA_ID"] = 126;
			r["S_AREA_NAME"] = "舞浜・浦安";
			r["N_PREFECTURE_ID"] = 15;
			r["S_PREFECTURE_NAME"] = "千葉県";
			r["N_FACILITY_COUNT"] = 6;

			dt.Rows.Add(r);

			r = dt.NewRow();
			r["N_AREA_ID"] = 127;
			r["S_AREA_NAME"] = "幕張";
			r["N_PREFECTURE_ID"] = 16;
			r["S_PREFECTURE_NAME"] = "千葉県";
			r["N_FACILITY_COUNT"] = 12;
			dt.Rows.Add(r);


			return dt;
		}
		#endregion testData

	}
}
