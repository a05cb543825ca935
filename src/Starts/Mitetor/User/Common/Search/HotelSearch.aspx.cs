/*
 * Builds a hotel search form and turns the user's choices into search conditions held in session
 * state. On the first request Page_Load sets the check-in date, fills the calendars and the date
 * and count drop-downs, and binds the prefecture list, whose ItemDataBound handler lays out each
 * prefecture's areas as checkboxes four to a row. Either search button runs GetSearchCondition. It
 * reads the same controls back in the same nested order, checks the date, uses "-1" for any
 * condition left unset, stores everything through SetSession and redirects to the results page. A
 * date error stops that path and shows a message instead.
 */
namespace Starts.Mitetor.User.Common.Search
{
	using System;
	using System.Data;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;

	using Starts.Mitetor.TravelBusiness;
	using Starts.Mitetor.Common;
	using System.Configuration;

	/// <summary>
	/// HotelSearch の概要の説明です。
	/// </summary>
	public class HotelSearch : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.CheckBox chkAllAreaID;
		protected System.Web.UI.WebControls.DataList dlPrefecture;
		protected System.Web.UI.WebControls.Label lblErrSelectErrDateMsg;
		protected System.Web.UI.WebControls.CheckBoxList chkRoomClass;
		protected System.Web.UI.WebControls.RadioButtonList rdbPlan_Type;
		protected System.Web.UI.WebControls.CheckBoxList chkRoomType;
		protected System.Web.UI.WebControls.ImageButton btSearch_1;
		protected System.Web.UI.WebControls.ImageButton btSearch_2;
		protected System.Web.UI.WebControls.DropDownList drpdlYear;
		protected System.Web.UI.WebControls.DropDownList drpdlMonth;
		protected System.Web.UI.WebControls.DropDownList drpdlDay;
		protected System.Web.UI.WebControls.DropDownList drpdlStayDay;
		protected System.Web.UI.WebControls.DropDownList drpdlLodgingNum;
		protected System.Web.UI.WebControls.DropDownList drpdlRoomCnt;
		protected System.Web.UI.HtmlControls.HtmlTable tblSearch;
		protected System.Web.UI.HtmlControls.HtmlSelect selctMinPrice;
		protected System.Web.UI.HtmlControls.HtmlSelect selctMaxPrice;
		protected System.Web.UI.WebControls.Panel Panel1;

		/// <summary>
		/// Search conditions for one postback. Each starts empty or at "-1", GetSearchCondition
		/// fills it, and SetSession then copies it to session state.
		/// </summary>
		string m_areaId = "";
		string m_areaName = "";
		/// <summary>
		/// Check-in date. On first load it is shifted by sysDate.OZDate hours, and a paraD query
		/// value replaces it when present.
		/// </summary>
		DateTime m_dtCheckInDay = DateTime.Now;
		string m_stayDay = "-1";
		string m_lodgingNum = "";
		string m_minPrice = "-1";
		string m_maxPrice = "-1";
		string m_roomClassId = "";
		string m_roomClassName = "";
		string m_planTypeId = "";
		string m_planTypeName = "";
		string m_roomTypeId = "";
		string m_roomTypeName = "";

		Search search = new Search();
		SystemSetup sysDate = new SystemSetup();

		/// <summary>
		/// Maps 1 to 9 to full-width digits for drop-down text. GetDataTable's callers all start at
		/// 1, so the empty entry at index 0 is not reached.
		/// </summary>
		string[] ToUpper = { "", "１", "２", "３", "４", "５", "６", "７", "８", "９" };

		private void Page_Load(object sender, System.EventArgs e)
		{
			// Sets the session header kind to "H" only when no value exists, so a value set
			// elsewhere is kept.
			if(Session["SSHEADKIND"] == null)Session.Add("SSHEADKIND", "H");

			if(!IsPostBack)
			{
				btSearch_1.ImageUrl  = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"] + "images/btn_search.gif";
				btSearch_2.ImageUrl  = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"] + "images/btn_search.gif";

				if(Session["SSHEADKIND"]==null)Session.Add("SSHEADKIND","H");
			
				// Shifts "now" by the configured hours, the same offset the calendars, the year
				// list and the past-date check use.
				m_dtCheckInDay = m_dtCheckInDay.AddHours(sysDate.OZDate);

				// A paraD query value, parsed with the server culture, replaces the default
				// check-in date.
				if(Request["paraD"] != null)
					m_dtCheckInDay = DateTime.Parse(Request["paraD"].ToString());

				// Any failure while filling the form, including the data lookups, sends the user
				// to the error page instead of rendering a partial form.
				try
				{
					ShowCalendar();
					SetCheckInDayCombBox();

					DataTable dtPerfecture = search.GetPrefectureList();
					dlPrefecture.DataSource = dtPerfecture;
					// DataBind raises dlPrefecture_ItemDataBound once per prefecture row, and that
					// handler builds the prefecture's area checkboxes.
					dlPrefecture.DataBind();

					//部屋の等級の取得
					DataTable dt = search.GetRoomClassList();
					chkRoomClass.DataSource = dt;
					chkRoomClass.DataTextField = "ROOM_TYPE";
					chkRoomClass.DataValueField = "ROOM_CLASS_ID";
					chkRoomClass.DataBind();

					//プランタイプの取得
					DataTable dt02 = search.GetPlanTypeList();
					rdbPlan_Type.DataSource = dt02;
					rdbPlan_Type.DataTextField = "PLAN_TYPE_NAME";
					rdbPlan_Type.DataValueField = "PLAN_TYPE_ID";
					rdbPlan_Type.DataBind();

					//部屋のタイプの取得
					string roomClassId = "-1";
					// Room types are loaded with "-1" as the class id, the value this page uses
					// for an unset condition.
					DataTable dt03 = search.GetRoomTypeList(roomClassId);
					chkRoomType.DataSource = dt03;
					chkRoomType.DataTextField = "ROOM_TYPE_NAME";
					chkRoomType.DataValueField = "ROOM_TYPE_ID";
					chkRoomType.DataBind();

				}
				catch
				{
					Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr3002=");					
				}

			}
		}


		/// <summary>
		/// Fills the check-in drop-downs from m_dtCheckInDay, so it must run after that date is
		/// final. The year list holds only the current and next year, and a check-in year outside
		/// them leaves the default selection. Month and day values are plain numbers such as "3",
		/// matching Month.ToString(), so SelectedValue finds them.
		/// </summary>
		private void SetCheckInDayCombBox()
		{
			drpdlYear.Items.Add(DateTime.Now.AddHours(sysDate.OZDate).Year.ToString());
			drpdlYear.Items.Add(DateTime.Now.AddHours(sysDate.OZDate).AddYears(1).Year.ToString());
			if(drpdlYear.Items.FindByValue(m_dtCheckInDay.Year.ToString()) != null)
				drpdlYear.SelectedValue = m_dtCheckInDay.Year.ToString();
			drpdlMonth.DataSource = GetDataTable(1, 12);
			drpdlMonth.DataTextField = "Text";
			drpdlMonth.DataValueField = "Value";
			drpdlMonth.DataBind();
			drpdlMonth.SelectedValue = m_dtCheckInDay.Month.ToString();

			drpdlDay.DataSource = GetDataTable(1, 31);
			drpdlDay.DataTextField = "Text";
			drpdlDay.DataValueField = "Value";
			drpdlDay.DataBind();
			drpdlDay.SelectedValue = m_dtCheckInDay.Day.ToString();

			drpdlStayDay.DataSource = GetDataTable(1, 5);
			drpdlStayDay.DataTextField = "Text";
			drpdlStayDay.DataValueField = "Value";
			drpdlStayDay.DataBind();

			drpdlLodgingNum.DataSource = GetDataTable(1, 4);
			drpdlLodgingNum.DataTextField = "Text";
			drpdlLodgingNum.DataValueField = "Value";
			drpdlLodgingNum.DataBind();
			// Index 1 selects the value "2" as the default guest count.
			drpdlLodgingNum.SelectedIndex = 1;

		}


		#region dlPrefecture_ItemDataBound
		/// <summary>
		/// Spreads one prefecture's areas across repeater rows of four slots named chkbx0-3 and
		/// lbl0-3. Each filled slot takes the first remaining area row and then deletes it, so
		/// areas appear in query order. For 10 areas the repeater has 3 rows, and the last two
		/// slots stay unfilled and keep their markup visibility.
		/// </summary>
		private void dlPrefecture_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			//都道府県IDより該当エリアを検索
			string prefectureId = ((System.Web.UI.WebControls.Label)e.Item.FindControl("lblPrefectureID")).Text;
			DataTable dtAreaID = search.GetAreaIdList(prefectureId, "-1");

			//内部のRepeater指定
			System.Web.UI.WebControls.Repeater rep = (System.Web.UI.WebControls.Repeater)e.Item.FindControl("rptAreaList");

			//ダミーデータの作成
			rep.DataSource = dtRepeaterCount(dtAreaID);
			rep.DataBind();

			for(int i=0; i<rep.Items.Count; i++)
			{
				System.Web.UI.WebControls.RepeaterItem repItem = rep.Items[i];

				for(int j=0; j<4; j++)
				{
					//チェックボックス指定
					HtmlInputCheckBox chk = (HtmlInputCheckBox)repItem.FindControl("chkbx" + j);

					//表示名指定
					Label lbl = (Label)repItem.FindControl("lbl" + j) ;

					if(dtAreaID.Rows.Count > 0)
					{
						//表示名に名称セット
						lbl.Text = dtAreaID.Rows[0]["AREA_NAME"].ToString();

						//チェックボックスにID値セット
						chk.Value = dtAreaID.Rows[0]["AREA_ID"].ToString();

						chk.Visible = true;
						dtAreaID.Rows.RemoveAt(0);
					}

				}

			}
		}

		/// <summary>
		/// Builds a placeholder table that matters only for its row count, the number of four-slot
		/// rows needed, rounded up. For example, 9 areas give 9/4 = 2, plus 1 for the remainder, so
		/// 3 rows.
		/// </summary>
		private DataTable dtRepeaterCount(DataTable dt)
		{
			//繰り返す個数(今回4個)から繰り返す回数を決定
			int repCount = dt.Rows.Count/4;

			//繰り返す個数で割り切れなかった余りの分繰り返し回数アップ
			if(dt.Rows.Count%4!=0)
				repCount += 1;

			DataTable dt1 = new DataTable();
			dt1.Columns.Add(new DataColumn("Index", typeof(string)));

			//仮データの作成
			for(int i=0; i<repCount; i++)
			{
				DataRow row =dt1.NewRow();
				row["Index"] = i.ToString();
				dt1.Rows.Add(row);
			}

			return dt1;
		}

		#endregion


		#region ShowCalendar

		/// <summary>
		/// カレンダーの表示
		/// </summary>
		private void ShowCalendar() 
		{
			// Sets the four calendar controls to the first day of the current month and of each of
			// the next three months, using the same hour offset as the check-in date.
			include.IncSrchlCal cal;

			DateTime currDay = new DateTime(DateTime.Now.AddHours(sysDate.OZDate).Year, DateTime.Now.AddHours(sysDate.OZDate).Month, 1);

			cal = (include.IncSrchlCal)this.FindControl("CalFirst");
			cal.StartDay = currDay;

			cal = (include.IncSrchlCal)this.FindControl("CalScond");
			cal.StartDay = currDay.AddMonths(1);

			cal = (include.IncSrchlCal)this.FindControl("CalThird");
			cal.StartDay = currDay.AddMonths(2);

			cal = (include.IncSrchlCal)this.FindControl("CalFourth");
			cal.StartDay = currDay.AddMonths(3);
		}

		#endregion

		#region btSearch_Click
		private void btSearch_1_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{
			GetSearchCondition();
		}

		private void btSearch_2_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{
			GetSearchCondition();
		}



		/// <summary>
		/// Walks the area checkboxes in the same prefecture, row and slot order that
		/// dlPrefecture_ItemDataBound used, so IDs and names stay paired. Selected IDs are joined
		/// with "," and names with "、". The separators are set only after the first match, so no
		/// leading separator appears.
		/// </summary>
		private void GetSearchCondition()
		{
			string sp = "";
			string sp2 = "";

			for(int i = 0; i < dlPrefecture.Items.Count; i ++)
			{
				DataListItem dlItem = dlPrefecture.Items[i];
				System.Web.UI.WebControls.Repeater rep = (System.Web.UI.WebControls.Repeater)dlItem.FindControl("rptAreaList");

				//ラベル指定
				Label lblone;

				for(int j = 0; j < rep.Items.Count; j++)
				{
					System.Web.UI.WebControls.RepeaterItem repItem = rep.Items[j];

					for(int k = 0; k < 4; k++)
					{
						//チェックボックス指定
						HtmlInputCheckBox chk = (HtmlInputCheckBox)repItem.FindControl("chkbx" + k);

						//表示名指定
						lblone = (Label)repItem.FindControl("lbl" + k) ;

						if(chk.Checked)
						{
							m_areaId += sp + chk.Value;

							//表示名は地方公共団体名及び（　）内は削除して表示する
							m_areaName += sp2+ GetAreaNameOnly(lblone.Text);

							sp = ",";
							sp2 = "、";
						}

					}

				}

			}

			// A checked all-areas box overrides individual picks, and no picks at all is treated
			// the same way: both send "-1" with an empty area name.
			if(chkAllAreaID.Checked || m_areaId == "")
			{
				m_areaId = "-1";
				m_areaName = "";
			}

			#region 日数選択
			string checkInDay;

			// Builds year/month/day text from the three lists. An impossible choice such as
			// February 30 makes DateTime.Parse throw, and the catch turns that into the NO_DATE
			// message.
			checkInDay = drpdlYear.SelectedValue + "/" + drpdlMonth.SelectedValue + "/" + drpdlDay.SelectedValue;
			CommApi cm = new CommApi();
			cm.psFile = Server.MapPath(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Message/MsgCom.msg");
			cm.psSec = "HotelSearch";
			
			try
			{
				m_dtCheckInDay =  DateTime.Parse(checkInDay);
				// Only the date part is compared, so today passes and an earlier day shows
				// OLD_DATE. Both errors return before SetSession, leaving session state unchanged.
				if (m_dtCheckInDay.Date < DateTime.Now.AddHours(sysDate.OZDate).Date)
				{
					cm.psKey = "OLD_DATE";
					lblErrSelectErrDateMsg.Text = cm.GetValFile();
					return;
				}
			}
			catch
			{
				cm.psKey = "NO_DATE";
				lblErrSelectErrDateMsg.Text = cm.GetValFile();
				return;
			}
			#endregion

			m_stayDay = drpdlStayDay.SelectedValue;
			m_lodgingNum = drpdlLodgingNum.SelectedValue;
			m_minPrice = selctMinPrice.Value;

			// The first max-price option means no upper limit and becomes "-1". The min price is
			// taken as submitted.
			if(selctMaxPrice.SelectedIndex == 0)
			{
				m_maxPrice = "-1";
			}
			else
			{
				m_maxPrice = selctMaxPrice.Value;
			}


			sp = "";
			sp2 = "";

			for(int i=0; i<chkRoomClass.Items.Count; i++)
			{
				if(chkRoomClass.Items[i].Selected)
				{
					m_roomClassId += sp + chkRoomClass.Items[i].Value;
					m_roomClassName += sp2 + chkRoomClass.Items[i].Text;
					sp = ",";
					sp2 = "、";
				}
			}

			// When no class is chosen the id becomes "-1" and the name stays empty. Room types
			// below follow the same rule.
			if(m_roomClassId == "")
			{
				m_roomClassId = "-1";
			}

			// SelectedValue is empty when no radio button is chosen, which maps to "-1". Otherwise
			// SelectedItem is set and supplies the display name.
			m_planTypeId = rdbPlan_Type.SelectedValue;

			if(m_planTypeId == "")
			{
				m_planTypeId = "-1";
				m_planTypeName = "";

			} 
			else 
			{
				m_planTypeName = rdbPlan_Type.SelectedItem.Text;
			}


			sp = "";
			sp2 = "";
			for(int i=0; i<chkRoomType.Items.Count; i++)
			{
				if(chkRoomType.Items[i].Selected)
				{
					m_roomTypeId += sp + chkRoomType.Items[i].Value;
					m_roomTypeName += sp2 + chkRoomType.Items[i].Text;
					sp = ",";
					sp2 = "、";
				}
			}

			if(m_roomTypeId == "")
			{
				m_roomTypeId = "-1";
			}

			// Session values must be written before Response.Redirect, because the redirect ends
			// this request and the results page reads the conditions from session.
			SetSession();
			
			//ホテル検索結果一覧画面に遷移
			Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/Search_Purple.aspx");
		}

		#endregion

		/// <summary>
		/// Returns rows from start to end inclusive. Value is the plain number, and Text is a
		/// full-width digit for 1 to 9 or plain digits from 10 up, so 12 gives Value "12" and Text
		/// "12".
		/// </summary>
		private DataTable GetDataTable(int start, int end)
		{
			DataTable dt = new DataTable();
			dt.Columns.Add(new DataColumn("Value", typeof(string)));
			dt.Columns.Add(new DataColumn("Text", typeof(string)));
			DataRow dr = null;
			for(int i = start; i <= end; i ++)
			{
				dr = dt.NewRow();
				dr["Value"] = i.ToString();
				if(i <= 9)
				{
					dr["Text"] = ToUpper[i];
				}
				else
				{
					dr["Text"] = i.ToString();
				}

				dt.Rows.Add(dr);
			}
			return dt;
		}

		/// <summary>
		/// Session.Add replaces any value already stored under the same key, so each search
		/// overwrites the previous conditions. The check-in date is stored through
		/// DateTime.ToString, in the server culture's format.
		/// </summary>
		private void SetSession()
		{
			Session.Add("SS_AREA_ID",m_areaId);
			Session.Add("SS_AREA_NAME",m_areaName);
			Session.Add("SS_CHECK_IN_DAY",m_dtCheckInDay.ToString());
			Session.Add("SS_STAY_DAY",m_stayDay);
			Session.Add("SS_LODGING_NUM",m_lodgingNum);
			Session.Add("SS_MIN_PRICE",m_minPrice);
			Session.Add("SS_MAX_PRICE",m_maxPrice);

			Session.Add("SS_ROOMCLASS_ID",m_roomClassId);
			Session.Add("SS_ROOMCLASS_NAME",m_roomClassName);
			Session.Add("SS_PLANTYPE_ID",m_planTypeId);
			Session.Add("SS_PLANTYPE_NAME",m_planTypeName);
			Session.Add("SS_ROOMTYPE_ID",m_roomTypeId);
			Session.Add("SS_ROOMTYPE_NAME",m_roomTypeName);

		}


		/// <summary>
		/// 表示名は地方公共団体名及び（　）内は削除して表示する
		/// </summary>
		/// <param name="name"></param>
		/// <returns></returns>
		private string GetAreaNameOnly(string name)
		{
			// Cuts the name at its first ASCII "(", so "Abc(Def)" becomes "Abc". A name that
			// starts with "(" or has none is returned unchanged.
			int pos = name.IndexOf("(");
			if(pos > 0)
			{
				name = name.Substring(0, pos);
			}
			return name;
		}
		
		
		#region Web フォーム デザイナで生成されたコード 
		/// <summary>
		/// InitializeComponent attaches the bound-data, button and load handlers before
		/// base.OnInit, so they are in place before those events fire.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			//
			// コード エディタと共にコードを編集しないでください。
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。
		/// このメソッドの内容をコード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{    
			this.dlPrefecture.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.dlPrefecture_ItemDataBound);
			this.btSearch_1.Click += new System.Web.UI.ImageClickEventHandler(this.btSearch_1_Click);
			this.btSearch_2.Click += new System.Web.UI.ImageClickEventHandler(this.btSearch_2_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
