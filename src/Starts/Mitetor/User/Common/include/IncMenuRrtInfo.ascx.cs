/*
 * Builds a search panel of drop-down lists for area, stay date, plan type, price and party size,
 * then turns the chosen values into session entries before moving to a search results page. On the
 * first request, and only when the session's head kind maps to category 3, Page_Load fills the
 * area tree and the search keys, then reselects earlier choices from the session. Choosing an area
 * navigates at once, with the prefecture or area id stored in the session. The search button
 * stores date, plan type, price and number, then transfers. The day list is rebuilt from the
 * selected year and month so it matches that month's length.
 */
#region using...
using System;
using System.Data;
using System.Data.SqlClient;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.Common;
using Starts.Mitetor.TravelBusiness;
#endregion

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	/// 宿泊施設での「地域／検索日付指定」
	/// </summary>
	public class IncMenuRrtInfo : System.Web.UI.UserControl
	{
		// セッションKEY
		// date
		private const string PARA_KEY_DATE = "PARA_KEY_DATE";
		// planType
		private const string PARA_KEY_PLAN_TYPE_ID = "PARA_KEY_PLAN_TYPE_ID";
		/// <summary>
		/// The PARA_KEY_ entries are search conditions for the results page; the PARA_INDEX_
		/// entries are list positions used only to reselect the same items on a later first load.
		/// </summary>
		private const string PARA_KEY_PLAN_TYPE_NAME = "PARA_KEY_PLAN_TYPE_NAME";
		// price
		private const string PARA_KEY_FROM_PRICE = "PARA_KEY_FROM_PRICE";
		private const string PARA_KEY_TO_PRICE = "PARA_KEY_TO_PRICE";
		// num
		private const string PARA_KEY_NUM = "PARA_KEY_NUM";

		// INDEX
		// planType
		private const string PARA_INDEX_PLAN_TYPE = "PARA_INDEX_PLAN_TYPE";
		// price
		private const string PARA_INDEX_PRICE = "PARA_INDEX_PRICE";
		// num
		private const string PARA_INDEX_NUM = "PARA_INDEX_NUM";

		// 地域検索
		private const string PARA_CONDITION_FLAG = "ConditionFlg";
		/// <summary>
		/// Set by the area handler: flag "2" means ConditionID holds an area id, and flag "1" means
		/// it holds a prefecture id, with PrefectureName also set.
		/// </summary>
		private const string PARA_CONDITION_ID = "ConditionID";
		private const string PARA_PREFECTURE_NAME = "PrefectureName";

		/// <summary>
		/// コントロール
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

		Area area = new Area();
		Misc misc = new Misc();
		/// <summary>
		/// 1 for head kind "H", 2 for "O", 3 for anything else; the lists are filled only when it
		/// is 3.
		/// </summary>
		private int categoryId;

		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		///		デザイナ サポートに必要なメソッドです。このメソッドの内容を 
		///		コード エディタで修正しないでください。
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

		/// <summary>
		/// 共通変数の宣言
		/// </summary>
		private bool FLAG_TEST = System.Convert.ToBoolean(System.Configuration.ConfigurationSettings.AppSettings["TestFlag"]);


		private void Page_Load(object sender, System.EventArgs e)
		{
			// Session["SSHEADKIND"] must be present, since ToString is called on it directly.
			if (!this.FLAG_TEST)
			{
				switch (Session["SSHEADKIND"].ToString()){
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
			// Nothing clears the lists before adding, so filling them again on a postback would
			// append duplicate items.
			if (categoryId.Equals(3) && !this.IsPostBack)
			{
				DataTable dt = null;
				if (this.FLAG_TEST)
				{
					dt = this.GetListWithCount(categoryId);
				}
				else
				{
					dt = this.area.GetListWithCount(categoryId);
				}

				// The lists must be filled before any SelectedValue or SelectedIndex below is set,
				// because those setters need a matching item.
				this.FillAreaDropDownList(dt);
				this.FillSearchKeys();

				if (Session[PARA_KEY_DATE] != null)
				{
					//Session
					DateTime strDate = (DateTime)Session[PARA_KEY_DATE];
					// The stored year has to be one of the two years FillSearchKeys lists, the
					// current year or the next one, for the year selection below to match an item.
					string strYear		= strDate.Year.ToString();
					string strMonth	= strDate.Month.ToString();
					string strDay		= strDate.Day.ToString();

					YearDropDownList.SelectedValue = strYear;
					MonthDropDownList.SelectedValue = strMonth;
					// FillSearchKeys built the day list for January, so it is rebuilt for the
					// restored month before the stored day is selected.
					this.FreshDaysList(int.Parse(YearDropDownList.SelectedValue), int.Parse(MonthDropDownList.SelectedValue));
					DayDropDownList.SelectedValue = strDay;
				}
				else
				{
					YearDropDownList.SelectedValue = DateTime.Now.Year.ToString();
					MonthDropDownList.SelectedValue = DateTime.Now.Month.ToString();
					this.FreshDaysList(int.Parse(YearDropDownList.SelectedValue), int.Parse(MonthDropDownList.SelectedValue));
					DayDropDownList.SelectedValue = DateTime.Now.Day.ToString();
				}

				// PlanType
				if(Session[PARA_INDEX_PLAN_TYPE] != null)
				{
					// The index was saved by btnSearch_Click and assumes the list still holds the
					// same items in the same order.
					PlanTypeDropDownList.SelectedIndex = Int32.Parse(Session[PARA_INDEX_PLAN_TYPE].ToString());
				}

				// Price
				if(Session[PARA_INDEX_PRICE] != null)
				{
					PriceDropDownList.SelectedIndex = Int32.Parse(Session[PARA_INDEX_PRICE].ToString());
				}

				// Num
				if(Session[PARA_INDEX_NUM] != null)
				{
					NumDropDownList.SelectedIndex = Int32.Parse(Session[PARA_INDEX_NUM].ToString());
				}
			}
		}

		#region 地域ドロップダウンリストを埋める
		/// <summary>
		/// Adds a blank entry and an all entry with value "-1". It then adds one header for each
		/// run of rows that share a prefecture name, each followed by its areas drawn as tree
		/// branches. Rows for one prefecture must be adjacent, because a new header starts whenever
		/// the name changes. Trace with GetListWithCount's rows: 東京都, then ┣新宿(7) and ┣赤坂・六本木(4).
		/// At 神奈川県 the Tokyo header becomes 東京都(11) and its last area becomes ┗赤坂・六本木(4). The final
		/// row gets ┗幕張(12) directly, and 千葉県 becomes 千葉県(18) after the loop.
		/// </summary>
		private void FillAreaDropDownList(DataTable dt)
		{
			string strPrefectureName = string.Empty;

			this.AreaDropDownList.Items.Add(string.Empty);
			this.AreaDropDownList.Items.Add(new ListItem("全掲載ホテル", "-1"));

			int strRcdCnt = 0;
			int pfcouCnt = 0;
			// Index of the current prefecture header, or -1 before the first one; its total is
			// appended once the next header or the end of the table is reached.
			int select_count = -1;

			foreach (DataRow dr in dt.Rows)
			{
				string strPrefectureNameNow	= dr["S_PREFECTURE_NAME"].ToString();
				string strPrefectureId			= dr["N_PREFECTURE_ID"].ToString();
				string strAreaName						= dr["S_AREA_NAME"].ToString();
				string strAreaId							= dr["N_AREA_ID"].ToString();
				int intFacilityCount				= Convert.ToInt32(dr["N_FACILITY_COUNT"]);

				if (string.Empty.Equals(strPrefectureName) || !strPrefectureName.Equals(strPrefectureNameNow))
				{
					strPrefectureName = strPrefectureNameNow;
					this.AreaDropDownList.Items.Add(new ListItem(strPrefectureName, strPrefectureId));

					if(select_count != -1)
					{
						ListItem item = this.AreaDropDownList.Items[select_count];
						item.Text = item.Text + "(" + pfcouCnt + ")";
					}

					select_count = AreaDropDownList.Items.Count-1;
					
					
					// The blank, all and first header make three items, so more than three means
					// an earlier group exists; its last area, just before the new header, has its
					// leading ┣ replaced by ┗.
					if(AreaDropDownList.Items.Count>3)
					{
						ListItem item = this.AreaDropDownList.Items[AreaDropDownList.Items.Count-2];
						item.Text = "┗" + item.Text.Substring(1,item.Text.Length-1);
					}
					pfcouCnt=0;

				}
			
				// Only the table's final row gets ┗ here; the last rows of earlier groups are
				// changed when the next header is added.
				if((dt.Rows.Count-1) > strRcdCnt){
					// The area value is the area id with "00" appended, e.g. 123 → "12300"; the
					// area handler strips those two characters again.
					this.AreaDropDownList.Items.Add(new ListItem("┣" + strAreaName + "(" + intFacilityCount + ")", strAreaId + "00"));
				}
				else
				{
					this.AreaDropDownList.Items.Add(new ListItem("┗" + strAreaName + "(" + intFacilityCount + ")", strAreaId + "00"));
				}

				strRcdCnt++;
				pfcouCnt = pfcouCnt + intFacilityCount;
			}
			// Closes the last group; with an empty table no header exists and only the blank and
			// all entries remain.
			if (select_count != -1)
			{
				ListItem item = this.AreaDropDownList.Items[select_count];
				item.Text = item.Text + "(" + pfcouCnt + ")";
			}
		}
		#endregion

		#region 検索ドロップダウンリストを埋める
		/// <summary>
		/// Number and price entries are read from the PlanSrchRslt section of a value file under
		/// URL_ROOT, split on commas, and each row's Key serves as both text and value. Plan types
		/// come from the misc object's table. Years offered are the current and next year, and
		/// months run from 1 to 12.
		/// </summary>
		private void FillSearchKeys()
		{
			Starts.Mitetor.Common.CommApi cmn = new Starts.Mitetor.Common.CommApi();
			cmn.psFile = Server.MapPath(ConfigurationSettings.AppSettings["URL_ROOT"] + "Value/ValCom.val");
			cmn.psSec = "PlanSrchRslt";

			// 人数
			cmn.psKey = "Val_Num";
			DataTable nmdt = cmn.GetValFileSepCombo(',');
			foreach (DataRow dr in nmdt.Rows)
			{
				string strNum = dr["Key"].ToString();
				this.NumDropDownList.Items.Add(strNum);
			}

			// 日付
			YearDropDownList.Items.Add(DateTime.Now.Year.ToString());
			YearDropDownList.Items.Add(Convert.ToString((DateTime.Now.Year+1)));

			for (int m = 1; m <= 12; m++)
				MonthDropDownList.Items.Add(m.ToString());
			// The first year and month items are still selected at this point, so days are built
			// for January of the current year until Page_Load rebuilds them.
			this.FreshDaysList(int.Parse(YearDropDownList.SelectedValue), int.Parse(MonthDropDownList.SelectedValue));

			// 種別
			DataTable dt = null;
			if (this.FLAG_TEST)
			{
				dt = this.GetPlanTypeList();
			}
			else
			{
				dt = this.misc.GetPlanTypeList();
			}

			// The blank plan type carries value "-1", and the blank price entry below does the
			// same.
			this.PlanTypeDropDownList.Items.Add(new ListItem(string.Empty, (-1).ToString()));
			foreach (DataRow dr in dt.Rows)
			{
				string strPlanTypeId = dr["N_PLAN_TYPE_ID"].ToString();
				string strPlanTypeName = dr["S_PLAN_TYPE_NAME"].ToString();
				this.PlanTypeDropDownList.Items.Add(new ListItem(strPlanTypeName, strPlanTypeId));
			}

			// 料金
			cmn.psKey = "Val_Price";
			DataTable dtP = cmn.GetValFileSepCombo(',');

			this.PriceDropDownList.Items.Add(new ListItem(string.Empty, (-1).ToString()));

			foreach (DataRow dr in dtP.Rows)
			{
			    string strPriceLabel = dr["Key"].ToString();
				this.PriceDropDownList.Items.Add(strPriceLabel);
			}

		}
		#endregion

		#region 指定した年月の日付ドロップダウンリストを更新
		/// <summary>
		/// Clearing first drops the old days and their selection, so day 1 becomes selected; a
		/// leap-year February gives 1 to 29.
		/// </summary>
		private void FreshDaysList(int year, int month)
		{
			this.DayDropDownList.Items.Clear();
			int dc = DateTime.DaysInMonth(year, month);
			for (int d = 1; d <= dc; d++)
				this.DayDropDownList.Items.Add(d.ToString());
		}
		#endregion

		#region AreaDropDownList_SelectedIndexChanged
		/// <summary>
		/// Picks the target from the selected entry: blank does nothing, "-1" redirects to the full
		/// listing, text containing ┣ or ┗ is an area, and anything else is a prefecture header.
		/// </summary>
		private void AreaDropDownList_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			string strArea = this.AreaDropDownList.SelectedItem.Text;
			char[] oneDaimon = {'┣','┗'};

			if (string.Empty.Equals(strArea))
			{
				return;
			}
			
			if("-1" == this.AreaDropDownList.SelectedItem.Value)
			{
				//一覧へ飛ばす
				Response.Redirect (System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"]+ "Search/FacilitySrchRslt.aspx");
			}
			//地域別宿検索SRCHRSLTへ
			else if (strArea.IndexOfAny(oneDaimon)>-1){  
				Session.Add(PARA_CONDITION_FLAG, "2");
				// Removes the trailing "00" added when the item was built, e.g. "12300" → "123".
				Session.Add(PARA_CONDITION_ID, this.AreaDropDownList.SelectedItem.Value.Substring(0,AreaDropDownList.SelectedValue.Length-2));
				Server.Transfer (System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/AreaSrchRslt.aspx",false);
  		}
			//都道府県別宿検索SRCHRSLTへ
			else{
				Session.Add(PARA_CONDITION_FLAG, "1");
				Session.Add(PARA_CONDITION_ID, this.AreaDropDownList.SelectedItem.Value);
				// Keeps the header text before its count, e.g. "東京都(11)" → "東京都";
				// FillAreaDropDownList appends a count to every header.
				Session.Add(PARA_PREFECTURE_NAME, strArea.Substring(0, strArea.IndexOf("(")));
				Server.Transfer (System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/AreaSrchRslt.aspx",false);
			}
		}
		#endregion

		#region btnSearch_Click
		/// <summary>
		/// Saves the search conditions and the list indices that Page_Load uses to reselect them,
		/// then transfers to the plan results page.
		/// </summary>
		private void btnSearch_Click(object sender, System.EventArgs e)
		{
			// 値をセッションへ保存する
			// date
			Session.Add(PARA_KEY_DATE, Convert.ToDateTime(this.YearDropDownList.SelectedValue + "/" + this.MonthDropDownList.SelectedValue + "/" + this.DayDropDownList.SelectedValue));

			// planType
			Session.Add(PARA_KEY_PLAN_TYPE_ID, this.PlanTypeDropDownList.SelectedItem.Value);
			Session.Add(PARA_INDEX_PLAN_TYPE, this.PlanTypeDropDownList.SelectedIndex.ToString());
			Session.Add(PARA_KEY_PLAN_TYPE_NAME, this.PlanTypeDropDownList.SelectedItem.Text);

			// price(option)
			string strPrice = this.PriceDropDownList.SelectedValue;
			Session.Add(PARA_INDEX_PRICE, this.PriceDropDownList.SelectedIndex.ToString());
			// The blank price entry's value is "-1", which is not empty, so it is stored below as
			// the lower bound.
			if (!string.Empty.Equals(strPrice))
			{
				// Splits on the full-width tilde. One part stores only a lower bound and removes
				// any upper bound left from an earlier search; two parts store both bounds.
				string[] strPrices = strPrice.Split('～');
				if (1 == strPrices.Length)
				{
					Session.Add(PARA_KEY_FROM_PRICE, strPrices[0]);
					Session.Remove(PARA_KEY_TO_PRICE);
				}
				else if (2 == strPrices.Length)
				{
					Session.Add(PARA_KEY_FROM_PRICE, strPrices[0]);
					Session.Add(PARA_KEY_TO_PRICE, strPrices[1]);
				}
			}

			// num
			if (!string.Empty.Equals(this.NumDropDownList.SelectedValue))
			{
				Session.Add(PARA_INDEX_NUM, this.NumDropDownList.SelectedIndex.ToString());
				// Keeps only the leading digits, e.g. a label such as "3名" stores "3"; with no
				// leading digits, the number from an earlier search stays in the session.
				System.Text.RegularExpressions.Match m = System.Text.RegularExpressions.Regex.Match(this.NumDropDownList.SelectedValue, @"^\d+");
				if (m.Success)
				{
					Session.Add(PARA_KEY_NUM, m.Value);
				}
			}

			// 一覧遷移
			Server.Transfer (System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/PlanSrchRslt.aspx",false);
		}
		#endregion

		#region YearDropDownList_SelectedIndexChanged
		private void YearDropDownList_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			this.FreshDaysList(int.Parse(YearDropDownList.SelectedValue), int.Parse(MonthDropDownList.SelectedValue));
		}
		#endregion

		#region MonthDropDownList_SelectedIndexChanged
		private void MonthDropDownList_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			this.FreshDaysList(int.Parse(YearDropDownList.SelectedValue), int.Parse(MonthDropDownList.SelectedValue));
		}
		#endregion

		#region 種別の取得
		/// <summary>
		/// Returns a fixed table with the two columns that FillSearchKeys reads from the misc
		/// object's table.
		/// </summary>
		private DataTable GetPlanTypeList()
		{
			DataTable dt = new DataTable();
			dt.Columns.Add(new DataColumn("N_PLAN_TYPE_ID", typeof(int)));
			dt.Columns.Add(new DataColumn("S_PLAN_TYPE_NAME", typeof(string)));

			DataRow drAll = dt.NewRow();
			drAll["N_PLAN_TYPE_ID"] = 1;
			drAll["S_PLAN_TYPE_NAME"] = "全種別";
			dt.Rows.Add(drAll);

			DataRow drSo = dt.NewRow();
			drSo["N_PLAN_TYPE_ID"] = 2;
			drSo["S_PLAN_TYPE_NAME"] = "素泊り";
			dt.Rows.Add(drSo);

			DataRow drCho = dt.NewRow();
			drCho["N_PLAN_TYPE_ID"] = 3;
			drCho["S_PLAN_TYPE_NAME"] = "朝食付";
			dt.Rows.Add(drCho);

			DataRow drYo = dt.NewRow();
			drYo["N_PLAN_TYPE_ID"] = 4;
			drYo["S_PLAN_TYPE_NAME"] = "夕食付";
			dt.Rows.Add(drYo);

			DataRow drT = dt.NewRow();
			drT["N_PLAN_TYPE_ID"] = 5;
			drT["S_PLAN_TYPE_NAME"] = "２食付";
			dt.Rows.Add(drT);

			DataRow drO = dt.NewRow();
			drO["N_PLAN_TYPE_ID"] = 6;
			drO["S_PLAN_TYPE_NAME"] = "その他";
			dt.Rows.Add(drO);

			return dt;
		}
		#endregion
		
		#region 地域検索情報表示
		/// <summary>
		/// Returns fixed rows with the five columns that FillAreaDropDownList reads, with rows of
		/// the same prefecture name kept together.
		/// </summary>
		private DataTable GetListWithCount(int categoryId)
		{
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
