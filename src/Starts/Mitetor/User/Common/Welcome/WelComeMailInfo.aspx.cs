/*
 * Shows a post-stay questionnaire for one reservation and saves the answers. Page_Load reads the
 * reservation number and ID from the query string. initLable loads the reservation and its
 * facility and stores the facility's admin category in session under SSHEADKIND for
 * WelComeMailComp. initViewPage builds one set of controls per question in Panel1, with IDs data0,
 * data1 and so on, on every request including postbacks, so the Send handler can find them by
 * those IDs with the posted values. When the TestFlag setting is true, the private methods at the
 * end supply preset tables in place of the business classes.
 */
using System;
using System.Data;
using System.Collections;
using System.Configuration;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Common;

namespace Starts.Mitetor.User.Common.Welcome
{
	/// <summary>
	///WelComeMailInfo の概要の説明です。
	///</summary>
	public class WelComeMailInfo : System.Web.UI.Page
	{
		/// <summary>
		/// Convert.ToBoolean yields false for a missing setting, so the business classes are used
		/// unless TestFlag is set. A value other than true or false throws while the page object is
		/// built.
		/// </summary>
		private bool FLAG_TEST=Convert.ToBoolean(ConfigurationSettings.AppSettings["TestFlag"]);
		protected System.Web.UI.WebControls.Panel Panel1;
		/// <summary>
		/// Filled by initViewPage on each load. Button1_Click walks qTable by index, so its row
		/// order must match the one used to name the controls.
		/// </summary>
		private DataTable qTable, aTable;
		private string Reserve_ID, Reserve_No;
		/// <summary>
		/// Maps the ID of each free-text control to the choice ID saved with its text, or to an
		/// empty string for a question with no answer rows. Hashtable.Add throws on a repeated key,
		/// so each question may yield at most one free-text control.
		/// </summary>
		private Hashtable chioceIdtable = new Hashtable();
		public string resDate;
		public bool isHotel = false;
		protected System.Web.UI.WebControls.Button Send;
		public string resHotel;
		public string strAdminCategory = "";

		/// <summary>
		/// Both init methods must run here, on every request, so that qTable and the dynamic
		/// controls exist when Button1_Click reads them.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			Reserve_ID = Request.QueryString["id"];
			Reserve_No = Request.QueryString["no"];
			
			initLable();
			initViewPage();
		}

		#region Web フォーム デザイナで生成されたコード
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			base.OnInit(e);
		}

		/// <summary>
		///デザイナ サポートに必要なメソッドです。コード エディタで変更しないでください。
		///</summary>
		private void InitializeComponent()
		{    
			this.Send.Click += new System.EventHandler(this.Button1_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void initLable(){
			//予約情報
			DataSet dsReserve;

			if(FLAG_TEST)
			{
				dsReserve = GetDetail(Reserve_No);
			}
			else
			{
				dsReserve = new TravelBusiness.Reserve().GetDetail(Reserve_No);
			}
			DataTable dtReserve = dsReserve.Tables["RESERVE"];
			// 予約IDが予約番号の予約と合わなければ、他の予約は見せない
			if(!FLAG_TEST && dtReserve.Rows[0]["RESERVE_N_RESERVE_ID"].ToString() != Reserve_ID)
			{
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
			}
			resDate = dtReserve.Rows[0]["RESERVE_S_CHECKIN_DATE"].ToString();
			// int.Parse accepts leading zeros, so the preset value "01" becomes facility 1; a
			// non-numeric ID throws.
			int facility = int.Parse(dtReserve.Rows[0]["RESERVE_N_FACILITY_ID"].ToString());
			//施設情報
			DataTable dtFacility;
			if(FLAG_TEST)
			{
				dtFacility = GetDetail(facility);
			}
			else
			{
				dtFacility = new Facility().GetDetail(facility);
			}
			
			 // This category ("H" in the preset table) is what WelComeMailComp later turns into a
			 // site root.
			 strAdminCategory = dtFacility.Rows[0]["S_ADMIN_CATEGORY"].ToString();
			Session.Add("SSHEADKIND", strAdminCategory); 

			resHotel = dtFacility.Rows[0]["S_FACILITY_NAME"].ToString();
		}

		private void initViewPage(){
			//アンケート取得
			DataSet ds;
			if(FLAG_TEST)
			{
				ds = GetEnqueteList("A");
			}
			else
			{
				ds = new Misc().GetEnqueteList("A");
			}
			qTable = ds.Tables["QUESTION"];
			aTable = ds.Tables["ANSWER"];
			
			// Each question row i gets a bold heading numbered i+1, for example 問1. for the first
			// row. The note is shown beneath in red only when it is exactly 必須, so other notes,
			// such as the fifth preset question's, are not displayed.
			for(int i=0;i<qTable.Rows.Count;i++){
				int chioceValue=0;
				HtmlGenericControl htmlG = new HtmlGenericControl();
				if(qTable.Rows[i]["QUESTION_S_ENQUETE_NOTE"].ToString()=="必須"){
					htmlG.InnerHtml = "<font style=\"FONT-WEIGHT: bold\">問" + (i+1)+"."+qTable.Rows[i]["QUESTION_S_ENQUETE_TEXT"].ToString()+"</font><br><font class=sml color=#ff0000>"+qTable.Rows[i]["QUESTION_S_ENQUETE_NOTE"].ToString()+"</font>";
				}else{
					htmlG.InnerHtml = "<font style=\"FONT-WEIGHT: bold\">問" + (i+1)+"."+qTable.Rows[i]["QUESTION_S_ENQUETE_TEXT"].ToString()+"</font>";
				}
				Panel1.Controls.Add(htmlG); 

				// All three list types are created for every question, but only the one that
				// receives matching answer rows gets the ID data+i and is attached to Panel1 by
				// addControl.
				RadioButtonList list = new RadioButtonList();
				CheckBoxList cklist = new CheckBoxList();
				DropDownList dplist = new DropDownList();
				// Scans every answer row and keeps those whose enquete ID equals this question's.
				// The free-text type is tested first, so a T or A row gives a text box or text
				// area whatever its input type. Otherwise R gives radio buttons, C gives check
				// boxes, and any other input type, such as S, gives a drop-down list.
				for(int j=0;j<aTable.Rows.Count;j++){
					if(qTable.Rows[i]["QUESTION_N_ENQUETE_ID"].ToString().Equals(aTable.Rows[j]["ANSWER_N_ENQUETE_ID"].ToString())){
						chioceValue ++;
						if("T".Equals(aTable.Rows[j]["ANSWER_S_FREE_TEXT_TYPE"].ToString())){
							TextBox free = new TextBox();
							free.ID="data"+i;
							Panel1.Controls.Add(free);
							chioceIdtable.Add("data"+i,aTable.Rows[j]["ANSWER_N_ENQUETE_CHOICE_ID"].ToString());	//選択肢コード
							HtmlGenericControl html = new HtmlGenericControl();
							html.InnerHtml = "<br>"; 
							Panel1.Controls.Add(html); 
						}else if("A".Equals(aTable.Rows[j]["ANSWER_S_FREE_TEXT_TYPE"].ToString())){
							HtmlTextArea free = new HtmlTextArea();
							free.ID="data"+i;
							free.Rows = 3;
							free.Cols = 60;
							Panel1.Controls.Add(free);
							chioceIdtable.Add("data"+i,aTable.Rows[j]["ANSWER_N_ENQUETE_CHOICE_ID"].ToString());	//選択肢コード
							HtmlGenericControl html = new HtmlGenericControl();
							html.InnerHtml = "<br>"; 
							Panel1.Controls.Add(html); 
						}else if("R".Equals(aTable.Rows[j]["ANSWER_S_INPUT_TYPE"].ToString())){
							//設定
							list.ID="data"+i;
							//テーブル配置
							list.RepeatLayout = RepeatLayout.Table;
							//横配置
							list.RepeatDirection = RepeatDirection.Horizontal;
							//１サイクル項目制成
							ListItem item = new ListItem();
							item.Text = aTable.Rows[j]["ANSWER_S_CHOICE_TEXT"].ToString();
							item.Value= aTable.Rows[j]["ANSWER_N_ENQUETE_CHOICE_ID"].ToString();
							item.Attributes.Add("group",i.ToString());
							list.Items.Add(item);
							//最後サイクル終了後、一覧コントロールに貼り付ける
							addControl(j,aTable,list);
						}
						else if("C".Equals(aTable.Rows[j]["ANSWER_S_INPUT_TYPE"].ToString())){
							//設定
							cklist.ID="data"+i;
							//テーブル配置
							cklist.RepeatLayout = RepeatLayout.Table;
							//横配置
							cklist.RepeatDirection = RepeatDirection.Horizontal;
							//１サイクル項目制成
							ListItem item = new ListItem();
							item.Text = aTable.Rows[j]["ANSWER_S_CHOICE_TEXT"].ToString();
							item.Value= aTable.Rows[j]["ANSWER_N_ENQUETE_CHOICE_ID"].ToString();
							cklist.Items.Add(item);
							//最後サイクル終了後、一覧コントロールに貼り付ける
							addControl(j,aTable,cklist);
						}else{
							//設定
							dplist.ID="data"+i;
							//１サイクル項目制成
							ListItem item = new ListItem();
							item.Text = aTable.Rows[j]["ANSWER_S_CHOICE_TEXT"].ToString();
							item.Value= aTable.Rows[j]["ANSWER_N_ENQUETE_CHOICE_ID"].ToString();
							dplist.Items.Add(item);
							//最後サイクル終了後、一覧コントロールに貼り付ける
							addControl(j,aTable,dplist);
						}
					}
				}
				// No answer row matched, so the question gets a three-row text area whose choice
				// ID is recorded as empty.
				if(chioceValue == 0){
					HtmlTextArea free = new HtmlTextArea();
					free.ID="data"+i;
					free.Rows = 3;
					free.Cols = 60;
					Panel1.Controls.Add(free);
					chioceIdtable.Add("data"+i,"");
					HtmlGenericControl html = new HtmlGenericControl();
					html.InnerHtml = "<br>"; 
					Panel1.Controls.Add(html); 
				}
			}

			HtmlGenericControl ht = new HtmlGenericControl();
			ht.InnerHtml = "※上記アンケート結果は弊社と施設が共有し今後のサービスの改善に利用させていただきますのでご了承下さい。";
			Panel1.Controls.Add(ht); 
		}

		/// <summary>
		/// Attaches a finished list to Panel1 when row j is the last answer row of its question,
		/// either because the next row has another enquete ID or because j is the table's last row.
		/// Radio and check box lists get their middle item preselected. With the preset data,
		/// question 00 has three choices, so 3/2 = 1 selects the second; four choices give 4/2 = 2,
		/// the third. Drop-down lists get no preselection and are wrapped in line breaks.
		/// </summary>
		private void addControl(int j,DataTable aTable,ListControl list){
			// The j < Count-1 test comes first so that row j+1 is never read past the end of the
			// table.
			if(j < (aTable.Rows.Count-1) && !aTable.Rows[j]["ANSWER_N_ENQUETE_ID"].ToString().Equals(aTable.Rows[j+1]["ANSWER_N_ENQUETE_ID"].ToString())){
				if(list is DropDownList){
					HtmlGenericControl html = new HtmlGenericControl();
					html.InnerHtml = "<br>"; 
					Panel1.Controls.Add(html); 
				}
				//中央の項目を選択する
				if(!(list is DropDownList)){
					int index = list.Items.Count/2;
					list.Items[index].Selected = true;
				}
				Panel1.Controls.Add(list);
				if(list is DropDownList){
					HtmlGenericControl html = new HtmlGenericControl();
					html.InnerHtml = "<br>"; 
					Panel1.Controls.Add(html); 
				}

			}else if(j == (aTable.Rows.Count-1)){
				if(list is DropDownList){
					HtmlGenericControl html = new HtmlGenericControl();
					html.InnerHtml = "<br>"; 
					Panel1.Controls.Add(html); 
				}
				//中央の項目を選択する
				if(!(list is DropDownList)){
					int index = list.Items.Count/2;
					list.Items[index].Selected = true;
				}
				Panel1.Controls.Add(list);
				if(list is DropDownList){
					HtmlGenericControl html = new HtmlGenericControl();
					html.InnerHtml = "<br>"; 
					Panel1.Controls.Add(html); 
				}
			}
		}

		/// <summary>
		/// Builds the ANSWER table by finding each question's control through the data+i ID that
		/// initViewPage gave it, with every row keyed by the reservation number. The table then
		/// goes to InsertAfterEnquete, and the visitor is sent to WelComeMailComp.aspx.
		/// </summary>
		private void Button1_Click(object sender, System.EventArgs e)
		{
			//回答出力用dataTable作成
			string reserve_no = Reserve_No;
			DataTable dataTable = new DataTable("ANSWER");
			dataTable.Columns.Add("S_RESERVE_NO", typeof(string));
			dataTable.Columns.Add("N_ENQUETE_ID", typeof(string));
			dataTable.Columns.Add("N_ENQUETE_CHOICE_ID", typeof(string));
			dataTable.Columns.Add("S_ANSWER_TEXT", typeof(string));
			dataTable.Columns.Add("S_FREE_TEXT", typeof(string));

			for(int i=0;i<qTable.Rows.Count;i++){
				if(Panel1.FindControl("data"+i) is RadioButtonList){
					RadioButtonList list = (RadioButtonList)Panel1.FindControl("data"+i);
					DataRow row = dataTable.NewRow();
					row["S_RESERVE_NO"] = reserve_no;
					row["N_ENQUETE_ID"] = qTable.Rows[i]["QUESTION_N_ENQUETE_ID"].ToString();
					// addControl preselected the middle item, so the radio list comes back with a
					// selection unless the visitor changed it.
					row["N_ENQUETE_CHOICE_ID"] = list.SelectedValue;
					row["S_ANSWER_TEXT"] = list.SelectedItem.Text;

					dataTable.Rows.Add(row);
				}
				else if(Panel1.FindControl("data"+i) is CheckBoxList){
					CheckBoxList cklist = (CheckBoxList)Panel1.FindControl("data"+i);
					// A check box question adds one row per checked item, so it may add several
					// rows or none.
					for(int j=0;j<cklist.Items.Count;j++){
						if(cklist.Items[j].Selected){
							DataRow row = dataTable.NewRow();
							row["S_RESERVE_NO"] = reserve_no;
							row["N_ENQUETE_ID"] = qTable.Rows[i]["QUESTION_N_ENQUETE_ID"].ToString();
							row["N_ENQUETE_CHOICE_ID"] = cklist.Items[j].Value;
							row["S_ANSWER_TEXT"] = cklist.Items[j].Text;

							dataTable.Rows.Add(row);
						}
					}
				}
				else if(Panel1.FindControl("data"+i) is DropDownList){
					DropDownList dplist = (DropDownList)Panel1.FindControl("data"+i);
					DataRow row = dataTable.NewRow();
					row["S_RESERVE_NO"] = reserve_no;
					row["N_ENQUETE_ID"] = qTable.Rows[i]["QUESTION_N_ENQUETE_ID"].ToString();
					row["N_ENQUETE_CHOICE_ID"] = dplist.SelectedValue;
					row["S_ANSWER_TEXT"] = dplist.SelectedItem.Text;

					dataTable.Rows.Add(row);
				}
				else if(Panel1.FindControl("data"+i) is TextBox){
					TextBox free = (TextBox)Panel1.FindControl("data"+i);
					DataRow row = dataTable.NewRow();
					row["S_RESERVE_NO"] = reserve_no;
					row["N_ENQUETE_ID"] = qTable.Rows[i]["QUESTION_N_ENQUETE_ID"].ToString();
					row["N_ENQUETE_CHOICE_ID"] = chioceIdtable["data"+i].ToString();
					// When CharUtil.IsAllLetter rejects the text with limits 0 and 180, the
					// handler returns at once. Nothing is inserted and no redirect happens, so the
					// page is rendered again.
					if(CharUtil.IsAllLetter(free.Text,0,180))
					{
						row["S_FREE_TEXT"] = free.Text;
					}
					else
					{
						return;
					}
					dataTable.Rows.Add(row);
				}else{
					// Any control of none of the types above is taken to be the HtmlTextArea made
					// for an A answer row or for a question with no answer rows. Its text is
					// checked with limits 0 and 1000, and a rejection also returns before any
					// insert.
					HtmlTextArea free = (HtmlTextArea)Panel1.FindControl("data"+i);
					DataRow row = dataTable.NewRow();
					row["S_RESERVE_NO"] = reserve_no;
					row["N_ENQUETE_ID"] = qTable.Rows[i]["QUESTION_N_ENQUETE_ID"].ToString();
					row["N_ENQUETE_CHOICE_ID"] = chioceIdtable["data"+i].ToString();
					if(CharUtil.IsAllLetter(free.InnerText,0,1000))
					{
						row["S_FREE_TEXT"] = free.InnerText;
					}
					else
					{
						return;
					}
					dataTable.Rows.Add(row);
				}
			}
			//アンケート情報取込
			if(FLAG_TEST)
			{
				InsertAfterEnquete(dataTable);
			}
			else
			{
				new Misc().InsertAfterEnquete(dataTable);
			}
			Response.Redirect("WelComeMailComp.aspx");
		}

		/// <summary>
		/// Used only when FLAG_TEST is set; it ignores dt and always returns true.
		/// </summary>
		private bool InsertAfterEnquete(DataTable dt)
		{
			return true;
		}


		//受付情報取得
		private DataSet GetDetail(string reserveNo)
		{
			// Ignores reserveNo and returns one RESERVE row holding the check-in date and facility
			// ID "01", the two columns initLable reads in test mode.
			DataTable dt = new DataTable("RESERVE");
			dt.Columns.Add("RESERVE_S_CHECKIN_DATE",typeof(string));
			dt.Columns.Add("RESERVE_N_FACILITY_ID",typeof(string));

			DataRow dr = dt.NewRow();
			dr["RESERVE_S_CHECKIN_DATE"] = "2005/11/10";
			dr["RESERVE_N_FACILITY_ID"] = "01";

			dt.Rows.Add(dr);

			DataSet ds = new DataSet("ResultGetDetail");

			ds.Tables.Add(dt);

			return ds;
		}
		//施設情報取得
		private DataTable GetDetail(int facility)
		{
			// Ignores facility and returns one row with admin category H, so in test mode
			// WelComeMailComp redirects under URL_ROOT_HTL.
			DataTable dt = new DataTable("ResultGetDetail");
			dt.Columns.Add("S_FACILITY_NAME",typeof(string));
			dt.Columns.Add("S_ADMIN_CATEGORY",typeof(string));

			DataRow dr = dt.NewRow();
			dr["S_FACILITY_NAME"] = "都道府県 Hotel";
			dr["S_ADMIN_CATEGORY"] = "H";

			dt.Rows.Add(dr);
			

			return dt;
		}
		/// <summary>
		/// Ignores enqueteType and returns five questions whose answers reach each branch of
		/// initViewPage. Question 00 has three radio choices, 01 has four check boxes, and 02 has
		/// four choices of input type S, shown as a drop-down. Question 03 gets a text box through
		/// free-text type T, and 04 a text area through type A. Each question's answer rows are
		/// adjacent, as addControl requires.
		/// </summary>
		private DataSet GetEnqueteList(string enqueteType)
		{
			DataTable dtQuestion = new DataTable("QUESTION");
			dtQuestion.Columns.Add("QUESTION_N_ENQUETE_ID",typeof(string));
			dtQuestion.Columns.Add("QUESTION_S_ENQUETE_TEXT",typeof(string));
			dtQuestion.Columns.Add("QUESTION_S_ENQUETE_NOTE",typeof(string));

			DataRow dr = dtQuestion.NewRow();
			dr["QUESTION_N_ENQUETE_ID"] = "00";
			dr["QUESTION_S_ENQUETE_TEXT"] = "ご宿泊施設の設備や雰囲気についてお答えください";
			dr["QUESTION_S_ENQUETE_NOTE"] = "必須";
			dtQuestion.Rows.Add(dr);
			DataRow dr1 = dtQuestion.NewRow();
			dr1["QUESTION_N_ENQUETE_ID"] = "01";
			dr1["QUESTION_S_ENQUETE_TEXT"] = "ご宿泊施設のサービスや接客についてお答え下さい";
			dr1["QUESTION_S_ENQUETE_NOTE"] = "";
			dtQuestion.Rows.Add(dr1);
			DataRow dr2 = dtQuestion.NewRow();
			dr2["QUESTION_N_ENQUETE_ID"] = "02";
			dr2["QUESTION_S_ENQUETE_TEXT"] = "お食事の内容についてお答え下さい";
			dr2["QUESTION_S_ENQUETE_NOTE"] = "必須";
			dtQuestion.Rows.Add(dr2);
			DataRow dr3 = dtQuestion.NewRow();
			dr3["QUESTION_N_ENQUETE_ID"] = "03";
			dr3["QUESTION_S_ENQUETE_TEXT"] = "ご要望・改善点・入れてほしい施設などありましたらご記入下さい";
			dr3["QUESTION_S_ENQUETE_NOTE"] = "必須";
			dtQuestion.Rows.Add(dr3);
			DataRow dr4 = dtQuestion.NewRow();
			dr4["QUESTION_N_ENQUETE_ID"] = "04";
			dr4["QUESTION_S_ENQUETE_TEXT"] = "ご宿泊施設で良かった点、おすすめしたい情報がありましたらご記入ください";
			dr4["QUESTION_S_ENQUETE_NOTE"] = "※この感想はコンテンツとしてサンプルモールに掲載される可能性がございます";
			dtQuestion.Rows.Add(dr4);


		

			//アンケート取得
			DataTable dtAnswer = new DataTable("ANSWER");
			dtAnswer.Columns.Add("ANSWER_N_ENQUETE_ID",typeof(string));
			dtAnswer.Columns.Add("ANSWER_N_ENQUETE_CHOICE_ID",typeof(string));
			dtAnswer.Columns.Add("ANSWER_S_CHOICE_TEXT",typeof(string));
			dtAnswer.Columns.Add("ANSWER_S_INPUT_TYPE",typeof(string));
			dtAnswer.Columns.Add("ANSWER_S_FREE_TEXT_TYPE",typeof(string));

			DataRow dr01 = dtAnswer.NewRow();
			dr01["ANSWER_N_ENQUETE_ID"] = "00";
			dr01["ANSWER_N_ENQUETE_CHOICE_ID"] = "00";
			dr01["ANSWER_S_CHOICE_TEXT"] = "more";
			dr01["ANSWER_S_INPUT_TYPE"] = "R";
			dr01["ANSWER_S_FREE_TEXT_TYPE"] = "0";
			dtAnswer.Rows.Add(dr01);
			DataRow dr02 = dtAnswer.NewRow();
			dr02["ANSWER_N_ENQUETE_ID"] = "00";
			dr02["ANSWER_N_ENQUETE_CHOICE_ID"] = "01";
			dr02["ANSWER_S_CHOICE_TEXT"] = "any";
			dr02["ANSWER_S_INPUT_TYPE"] = "R";
			dr02["ANSWER_S_FREE_TEXT_TYPE"] = "0";
			dtAnswer.Rows.Add(dr02);
			DataRow dr03 = dtAnswer.NewRow();
			dr03["ANSWER_N_ENQUETE_ID"] = "00";
			dr03["ANSWER_N_ENQUETE_CHOICE_ID"] = "02";
			dr03["ANSWER_S_CHOICE_TEXT"] = "little";
			dr03["ANSWER_S_INPUT_TYPE"] = "R";
			dr03["ANSWER_S_FREE_TEXT_TYPE"] = "0";
			dtAnswer.Rows.Add(dr03);
			DataRow dr1001 = dtAnswer.NewRow();
			dr1001["ANSWER_N_ENQUETE_ID"] = "01";
			dr1001["ANSWER_N_ENQUETE_CHOICE_ID"] = "00";
			dr1001["ANSWER_S_CHOICE_TEXT"] = "良い";
			dr1001["ANSWER_S_INPUT_TYPE"] = "C";
			dr1001["ANSWER_S_FREE_TEXT_TYPE"] = "0";
			dtAnswer.Rows.Add(dr1001);
			DataRow dr1002 = dtAnswer.NewRow();
			dr1002["ANSWER_N_ENQUETE_ID"] = "01";
			dr1002["ANSWER_N_ENQUETE_CHOICE_ID"] = "01";
			dr1002["ANSWER_S_CHOICE_TEXT"] = "やや良い";
			dr1002["ANSWER_S_INPUT_TYPE"] = "C";
			dr1002["ANSWER_S_FREE_TEXT_TYPE"] = "0";
			dtAnswer.Rows.Add(dr1002);
			DataRow dr1003 = dtAnswer.NewRow();
			dr1003["ANSWER_N_ENQUETE_ID"] = "01";
			dr1003["ANSWER_N_ENQUETE_CHOICE_ID"] = "02";
			dr1003["ANSWER_S_CHOICE_TEXT"] = "普通";
			dr1003["ANSWER_S_INPUT_TYPE"] = "C";
			dr1003["ANSWER_S_FREE_TEXT_TYPE"] = "0";
			dtAnswer.Rows.Add(dr1003);
			DataRow dr1004 = dtAnswer.NewRow();
			dr1004["ANSWER_N_ENQUETE_ID"] = "01";
			dr1004["ANSWER_N_ENQUETE_CHOICE_ID"] = "03";
			dr1004["ANSWER_S_CHOICE_TEXT"] = "やや悪い";
			dr1004["ANSWER_S_INPUT_TYPE"] = "C";
			dr1004["ANSWER_S_FREE_TEXT_TYPE"] = "0";
			dtAnswer.Rows.Add(dr1004);
			DataRow dr2001 = dtAnswer.NewRow();
			dr2001["ANSWER_N_ENQUETE_ID"] = "02";
			dr2001["ANSWER_N_ENQUETE_CHOICE_ID"] = "00";
			dr2001["ANSWER_S_CHOICE_TEXT"] = "良い";
			dr2001["ANSWER_S_INPUT_TYPE"] = "S";
			dr2001["ANSWER_S_FREE_TEXT_TYPE"] = "0";
			dtAnswer.Rows.Add(dr2001);
			DataRow dr2002 = dtAnswer.NewRow();
			dr2002["ANSWER_N_ENQUETE_ID"] = "02";
			dr2002["ANSWER_N_ENQUETE_CHOICE_ID"] = "01";
			dr2002["ANSWER_S_CHOICE_TEXT"] = "やや良い";
			dr2002["ANSWER_S_INPUT_TYPE"] = "S";
			dr2002["ANSWER_S_FREE_TEXT_TYPE"] = "0";
			dtAnswer.Rows.Add(dr2002);
			DataRow dr2003 = dtAnswer.NewRow();
			dr2003["ANSWER_N_ENQUETE_ID"] = "02";
			dr2003["ANSWER_N_ENQUETE_CHOICE_ID"] = "02";
			dr2003["ANSWER_S_CHOICE_TEXT"] = "普通";
			dr2003["ANSWER_S_INPUT_TYPE"] = "S";
			dr2003["ANSWER_S_FREE_TEXT_TYPE"] = "0";
			dtAnswer.Rows.Add(dr2003);
			DataRow dr2004 = dtAnswer.NewRow();
			dr2004["ANSWER_N_ENQUETE_ID"] = "02";
			dr2004["ANSWER_N_ENQUETE_CHOICE_ID"] = "03";
			dr2004["ANSWER_S_CHOICE_TEXT"] = "やや悪い";
			dr2004["ANSWER_S_INPUT_TYPE"] = "S";
			dr2004["ANSWER_S_FREE_TEXT_TYPE"] = "0";
			dtAnswer.Rows.Add(dr2004);
			DataRow dr01001 = dtAnswer.NewRow();
			dr01001["ANSWER_N_ENQUETE_ID"] = "03";
			dr01001["ANSWER_N_ENQUETE_CHOICE_ID"] = "88";
			dr01001["ANSWER_S_CHOICE_TEXT"] = "やや";
			dr01001["ANSWER_S_INPUT_TYPE"] = "S";
			dr01001["ANSWER_S_FREE_TEXT_TYPE"] = "T";
			dtAnswer.Rows.Add(dr01001);
			DataRow dr01002 = dtAnswer.NewRow();
			dr01002["ANSWER_N_ENQUETE_ID"] = "04";
			dr01002["ANSWER_N_ENQUETE_CHOICE_ID"] = "99";
			dr01002["ANSWER_S_CHOICE_TEXT"] = "やや";
			dr01002["ANSWER_S_INPUT_TYPE"] = "S";
			dr01002["ANSWER_S_FREE_TEXT_TYPE"] = "A";
			dtAnswer.Rows.Add(dr01002);

			//２テーブルデータセットに格納
			DataSet ds = new DataSet("ResultGetEnqueteList");
			ds.Tables.Add(dtQuestion);
			ds.Tables.Add(dtAnswer);

			return ds;
		}
	}
}
