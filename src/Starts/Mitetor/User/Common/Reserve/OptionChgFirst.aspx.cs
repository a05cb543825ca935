/*
 * Shows, night by night, the options of an existing reservation and lets the user pick them again.
 * On first load it takes the reservation number, facility and time limit from the page that
 * transferred here, fills a FormReserve from the stored reservation and plan, and binds a table of
 * nights, each holding a table of options, to nested DataLists. The FormReserve is serialized into
 * a hidden label so the Next postback can rebuild it. The postback then adds the checked options
 * per night and transfers to OptionChgSecond.aspx, leaving the result in public members.
 */
using System;
using System.Collections;
using System.Configuration;
using System.Data;
using System.Diagnostics;
using System.Web;
using System.Web.UI.WebControls;

using Starts.Mitetor.Common.User;
using Starts.Mitetor.TravelBusiness;
using Torlato.Mitetor.User.Common.Reserve;

namespace Starts.Mitetor.User.Common.Reserve
{
	/// <summary>
	/// Between requests, state lives only in the hidden label texts; the public members are filled
	/// just before the transfer so the next handler can read them, as this page reads ReserveInfo.
	/// </summary>
	public class OptionChgFirst : System.Web.UI.Page
    {
		/// <summary>
		/// Copied from the previous page's controls on first load; setReserveInfo writes them into
		/// _arg.formbase.
		/// </summary>
		public string _facility_name;
		public string _facility_id;

		protected System.Web.UI.WebControls.DataList dlOptionFirst;

		protected System.Web.UI.WebControls.Label lblFacilityName;
		/// <summary>
		/// Holds the serialized FormReserve built in ExecBind; btNext_Click deserializes it.
		/// </summary>
		protected System.Web.UI.WebControls.Label hdnFormReserve;
		protected System.Web.UI.WebControls.Label hdnReserveNo;
		protected System.Web.UI.WebControls.Label hdnLimitTime;

		protected System.Web.UI.WebControls.Button btNext;
		protected System.Web.UI.WebControls.HyperLink hlCom;

		/// <summary>
		/// On a postback this is a new, empty FormReserve until btNext_Click replaces it with the
		/// deserialized one.
		/// </summary>
		public FormReserve _arg = new FormReserve();
		public string _reserveno = "";
		
		/// <summary>
		/// Stays null until btNext_Click copies hdnLimitTime into it.
		/// </summary>
		private string strLimitTime = null;
		public string limitTime {
			get {return this.strLimitTime;}
		}

		private void Page_Load(object sender, System.EventArgs e)
		{
            // セッション情報がなければ、トップ画面へリダイレクト
            if (Session["SSHEADKIND"] == null)
                Response.Redirect("http://www.travel-site.example/");

			// Only the first request builds the lists; a postback relies on the controls and the
			// hidden labels restored by the page.
			if (!this.IsPostBack)
			{
				
				// After Server.Transfer, Context.Handler is still the page that made the transfer,
				// so its controls can be read here.
				if (this.Context.Handler is ReserveInfo)
				{
					ReserveInfo ri = (ReserveInfo)this.Context.Handler;
					Debug.WriteLine("予約NO=["+ ri.TbSelectRsv +"]");
					hdnReserveNo.Text = ri.TbSelectRsv;

					Label lbl;
					// The casts assume those controls exist on the previous page; a missing one
					// makes FindControl return null and the next line throw.
					lbl = (Label)ri.rsvInfo.FindControl("lblFacName");
					this._facility_name = lbl.Text;
					
					TextBox tb;
					tb = (TextBox)ri.rsvInfo.FindControl("tbFacId");
					this._facility_id = tb.Text;

					this.hdnLimitTime.Text = ri.limitTime;
					// hdnReserveNo must already be set, because ExecBind and setReserveInfo read
					// the reservation number from it.
					if (!this.ExecBind())
					{
					}
				}
				else
				{
					// リダイレクト
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}
			}
		}

		/// <summary>
		/// The handlers must be attached before base.OnInit runs, so Load and the item events fire
		/// on this request.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			// CODEGEN: この呼び出しは、ASP.NET Webフォーム デザイナで必要です。
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// デザイナのサポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			dlOptionFirst.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.OutDataBound);
			this.btNext.Click += new System.EventHandler(this.btNext_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}

		/// <summary>
		/// Walks the outer DataList, one item per night, and for each night finds the
		/// FormReserveOption with the same date string in _arg or makes a new one with special
		/// prices "0". A FormOption is added for each checked box, and the entry is written back.
		/// Because ExecBind emptied every option list before serializing, the lists end up holding
		/// only the checked options. The method always returns true.
		/// </summary>
		private bool setOptionSelect() 
		{
			bool retB = true;

			string nowDate = "";
			string optionId = "";
			string optionName = "";
			string dispPrice = "";
			string basePrice = "";
			string preserveFlag  = "";
			bool bCheck = true;
				
			FormReserveOption fro = null;
			FormOption fo = null;

			int formReserveOptionPos = 0;

			for ( int i = 0; i < this.dlOptionFirst.Controls.Count; i++ )
			{
				DataListItem dli = (DataListItem)this.dlOptionFirst.Controls[i];
				Label date = (Label)dli.FindControl("hdnDate");
				nowDate = date.Text;
				// The inner DataList of this night holds one item per option row built in
				// ExecBind.
				DataList dlOptionSecond = (DataList)dli.FindControl("dlOptionSecond");

				formReserveOptionPos = FindReserveOption(nowDate);
				if (formReserveOptionPos == -1)
				{
					// 名入れ付加情報
					fro = new FormReserveOption();
					fro.D_CHECKIN_DATE = nowDate;
					fro.N_SPECIAL_BASE_PRICE = "0";
					fro.N_SPECIAL_DISP_PRICE = "0";
				}
				else
				{
					fro = this._arg.getReserveOption(formReserveOptionPos);
				}

				for ( int j = 0; j < dlOptionSecond.Controls.Count; j++ )
				{
					DataListItem dlio = (DataListItem)dlOptionSecond.Controls[j];

					bCheck = false;

					Label lblOptionID = (Label)dlio.FindControl("hdnOptionID");
					optionId = lblOptionID.Text;

					Label lblOptionName = (Label)dlio.FindControl("lblOptionName");
					optionName = lblOptionName.Text;

					Label lblDispPrice = (Label)dlio.FindControl("lblDispPrice");
					dispPrice = lblDispPrice.Text;

					Label lblBasePrice = (Label)dlio.FindControl("hdnBasePrice");
					basePrice = lblBasePrice.Text;

					CheckBox cbOptionNamePrice = (CheckBox)dlio.FindControl("cbOptionNamePrice");
					bCheck = cbOptionNamePrice.Checked;

					Label lblPreserveFlag = (Label)dlio.FindControl("lblPreserveFlag");
					preserveFlag  = lblPreserveFlag.Text;

					Label hdnReserveNum = (Label)dlio.FindControl("hdnReserveNum");
					Label hdnNesQuestionText = (Label)dlio.FindControl("hdnNesQuestionText");
					Label hdnOptionTimeText = (Label)dlio.FindControl("hdnOptionTimeText");
					Label hdnOtherQuestionText = (Label)dlio.FindControl("hdnOtherQuestionText");

					if (bCheck == true)
					{
						fo = new FormOption();
						//前受けフラグ
						fo.B_PRERESERVE_FLAG = preserveFlag;
						//オプションID
						fo.N_OPTION_ID = optionId;
						//オプション名
						fo.S_OPTION_NAME = optionName;
						//表示金額
						fo.N_DISP_PRICE = dispPrice.Replace(",", "");
						//仕入れ金額
						fo.N_BASE_PRICE = basePrice.Replace(",", "");
						// hdnReserveNum carries the count stored for an option of the same name on
						// that night, looked up by FindOption when binding. When it is empty and
						// preserveFlag is not "0", the count is men plus women, e.g. 2 and 1 give
						// "3". When the flag is "0", N_RESERVE_NUM is not set here.
						if("".Equals(hdnReserveNum.Text))
						{
							if(!"0".Equals(preserveFlag))//前払いの場合は再度選択しなおすので、選択時は"0"、それ以外は部屋数*プラン人数
								fo.N_RESERVE_NUM = string.Format("{0}", int.Parse(_arg.formsupplement.N_MEN_NUM) + int.Parse(_arg.formsupplement.N_WOMEN_NUM));
						}
						else
						{
							fo.N_RESERVE_NUM = hdnReserveNum.Text;
						}
						//名義確認質問
						fo.S_NES_QUESTION_TEXT = hdnNesQuestionText.Text;
						//時刻選択
						fo.S_OPTION_TIME_TEXT = hdnOptionTimeText.Text;
						//その他の質問
						fo.S_OTHER_QUESTION_TEXT = hdnOtherQuestionText.Text;

						fro.addOption(fo);
					}
				}

				// A new entry is appended; an existing one is stored back at the position found.
				if (formReserveOptionPos == -1)
					_arg.addReserveOption(fro);
				else
					_arg.reserveOptionList[formReserveOptionPos] = fro;
			}

			return retB;
		}

		private void btNext_Click(object sender, System.EventArgs e)
		{
			// The deserialize must come first: setOptionSelect reads reserveOptionList and the
			// guest counts from the restored _arg.
			string formReserve = this.hdnFormReserve.Text;
			FormReserveSerializer frs = new FormReserveSerializer();
			this._arg = frs.Deserialize(formReserve);
			this.setOptionSelect();
			this._reserveno = this.hdnReserveNo.Text;
			this.strLimitTime = this.hdnLimitTime.Text;
			// リダイレクト
			Server.Transfer("OptionChgSecond.aspx");
		}

		/// <summary>
		/// Fills _arg from the reservation detail, using row 0 of RESERVE and the DATE and OPTION
		/// tables, and from the plan detail. It needs at least one row in RESERVE and in the plan
		/// table, or the Rows[0] reads throw.
		/// </summary>
		private void setReserveInfo() 
		{
			int i,j;
			Misc misc = new Misc();
			Starts.Mitetor.TravelBusiness.Reserve reserve = new Starts.Mitetor.TravelBusiness.Reserve();
			Plan plan = new Plan();

			DataSet reserveSet = reserve.GetDetail(hdnReserveNo.Text);
			DataTable dt = reserveSet.Tables["RESERVE"];
			DataTable dateTable = reserveSet.Tables["DATE"];
			DataTable optionTable = reserveSet.Tables["OPTION"];
			DataTable jobTable = misc.GetJobList();
				
			string[] strTrafficList = new string[] {"電車", "車", "その他"};

			this._arg.formbase.N_FACILITY_ID = this._facility_id;
			this._arg.formbase.S_FACILITY_NAME = this._facility_name;

			this._arg.formbase.N_PLAN_ID = Utility.ToStr(dt.Rows[0]["RESERVE_N_PLAN_ID"]);
			DataTable planTable = plan.GetDetail(int.Parse(this._arg.formbase.N_PLAN_ID));
			this._arg.formbase.S_PLAN_NAME = Utility.ToStr(planTable.Rows[0]["S_PLAN_NAME"]);			

			this._arg.formbase.D_RESERVE_DATE = Utility.ToStr(dt.Rows[0]["RESERVE_S_CHECKIN_DATE"]);
			this._arg.formbase.N_PLAN_BASE_PRICE = Utility.ToStr(planTable.Rows[0]["N_BASE_PRICE"]);
			this._arg.formbase.N_PLAN_DISP_PRICE = Utility.ToStr(planTable.Rows[0]["N_DISP_PRICE"]);
            this._arg.formbase.S_MEMBER_ID = Session["SSMEMBERID"].ToString();
			this._arg.formbase.N_ROOM_NUM = Utility.ToStr(dt.Rows[0]["RESERVE_N_ROOM_NUM"]);
			this._arg.formbase.N_STAY_COUNT = Utility.ToStr(dt.Rows[0]["RESERVE_N_STAY_NUM"]);

			this._arg.formsupplement.N_MEN_NUM = Utility.ToStr(dt.Rows[0]["RESERVE_N_MEN_NUM"]);
			this._arg.formsupplement.N_WOMEN_NUM = Utility.ToStr(dt.Rows[0]["RESERVE_N_WOMEN_NUM"]);
			this._arg.formsupplement.B_CHILD_FLAG = Utility.ToStr(dt.Rows[0]["RESERVE_B_CHILD_FLAG"]);
			this._arg.formsupplement.S_CHECKIN_TIME = Utility.ToStr(dt.Rows[0]["RESERVE_S_CHECKIN_TIME"]);
			this._arg.formsupplement.N_TRAFFIC_ID = Utility.ToStr(dt.Rows[0]["RESERVE_S_ACCESS_TYPE"]);
			// Only "T", "C" and "O" get a name; any other code leaves S_TRAFFIC_NAME unchanged.
			if ("T".Equals(this._arg.formsupplement.N_TRAFFIC_ID))
				this._arg.formsupplement.S_TRAFFIC_NAME = strTrafficList[0];
			else if ("C".Equals(this._arg.formsupplement.N_TRAFFIC_ID))
				this._arg.formsupplement.S_TRAFFIC_NAME = strTrafficList[1];
			else if ("O".Equals(this._arg.formsupplement.N_TRAFFIC_ID))
				this._arg.formsupplement.S_TRAFFIC_NAME = strTrafficList[2];

			// Free answers 1 to 5 are checked; each non-empty one becomes a FormQuestion whose
			// question and answer ids are the index, e.g. answer 3 gives ids "3".
			for ( i = 1; i <= 5; i++ )
			{
				string column = string.Format("RESERVE_S_FREE_ANSWER{0}", i);
				string columnAnswer = Utility.ToStr(dt.Rows[0][column]);
				if (!"".Equals(columnAnswer))
				{
					FormQuestion fq = new FormQuestion();
					fq.N_QUESTION_ID = string.Format("{0}", i);

					try
					{
						// If the plan table has no such question column, the exception is logged
						// and the question name stays unset.
						fq.S_QUESTION_NAME = Utility.ToStr(planTable.Rows[0][string.Format("S_FREE_QUESTION{0}", i)]);
					}
					catch (Exception ex1)
					{
						Debug.WriteLine(ex1.ToString());
					}

					fq.N_ANSWER_ID = string.Format("{0}", i);
					fq.S_ANSWER_NAME = columnAnswer;

					// 選んだ質問を追加する
					this._arg.addQuestion(fq);
				}
			}

			this._arg.formmember.S_LASTNAME = Utility.ToStr(dt.Rows[0]["RESERVE_S_LASTNAME"]);
			this._arg.formmember.S_FIRSTNAME = Utility.ToStr(dt.Rows[0]["RESERVE_S_FIRSTNAME"]);
			this._arg.formmember.S_LASTNAME_PRON = Utility.ToStr(dt.Rows[0]["RESERVE_S_LASTNAME_PRON"]);
			this._arg.formmember.S_FIRSTNAME_PRON = Utility.ToStr(dt.Rows[0]["RESERVE_S_FIRSTNAME_PRON"]);
			
			//電話番号
			string val = Utility.ToStr(dt.Rows[0]["RESERVE_S_TEL"]);

			// "03-1234-5678" gives three parts; a value without '-' goes whole into S_TEL1 with
			// the other two set to "". Parts after the third are not used.
			string[] telno = val.Split('-');
			this._arg.formmember.S_TEL1 = telno[0];
			if (telno.Length >= 2)
			{
				this._arg.formmember.S_TEL2 = telno[1];
				if (telno.Length >= 3)
					this._arg.formmember.S_TEL3 = telno[2];
				else
					this._arg.formmember.S_TEL3 = "";
			}
			else
			{
				this._arg.formmember.S_TEL2 = "";
				this._arg.formmember.S_TEL3 = "";
			}
			
			//郵便番号取得
			val = Utility.ToStr(dt.Rows[0]["RESERVE_S_ZIP_CODE"]);
			// Same splitting for the postcode: first part in S_ZIP_CODE1, second or "" in
			// S_ZIP_CODE2.
			string[] zip = val.Split('-');
			this._arg.formmember.S_ZIP_CODE1 = zip[0];
			if (zip.Length >= 2)
				this._arg.formmember.S_ZIP_CODE2 = zip[1];
			else
				this._arg.formmember.S_ZIP_CODE2 = "";

			//住所
			this._arg.formmember.S_ADDRESS1 = Utility.ToStr(dt.Rows[0]["RESERVE_S_ADDRESS1"]);
			//市区町村
			this._arg.formmember.S_ADDRESS2 = Utility.ToStr(dt.Rows[0]["RESERVE_S_ADDRESS2"]);
			//番地
			this._arg.formmember.S_ADDRESS3 = Utility.ToStr(dt.Rows[0]["RESERVE_S_ADDRESS3"]);
			//建物名
			this._arg.formmember.S_ADDRESS4 = Utility.ToStr(dt.Rows[0]["RESERVE_S_ADDRESS4"]);
			
			//年齢
			this._arg.formmember.N_AGE = Utility.ToStr(dt.Rows[0]["RESERVE_N_AGE"]);

			//性別
			this._arg.formmember.B_SEX = Utility.ToStr(dt.Rows[0]["RESERVE_S_SEX"]);

			//e-mail
			this._arg.formmember.S_EMAIL = Utility.ToStr(dt.Rows[0]["RESERVE_S_EMAIL"]);

			//職業名
			this._arg.formmember.S_JOB_NAME = Utility.ToStr(dt.Rows[0]["RESERVE_S_JOB_NAME"]);

			// DATE rows are grouped by runs of equal dates: a change of date closes the previous
			// FormReserveOption and starts a new one, so the rows must be ordered by date to give
			// one entry per night.
			string nowDate = "";
			FormReserveOption fro = null;

			j = 0;
			for ( i = 0; i < dateTable.Rows.Count; i++ )
			{
				DataRow rowDate = dateTable.Rows[i];
				string date = (string)rowDate["DATE_S_RESERVE_DATE"];
				if(!nowDate.Equals(date))
				{
					if (fro != null)
						this._arg.reserveOptionList.Add(fro);

					fro = new FormReserveOption();
					fro.D_CHECKIN_DATE = date;
					// For categories "1" and "5" the plan prices are replaced by this night's
					// stock prices, so the special prices below come out 0. For the other
					// categories the plan table price stays and the difference is kept, e.g. plan
					// base 10000 and stock 12000 give "2000".
					switch (planTable.Rows[0]["S_PLAN_CATEGORY"].ToString())
					{
						case "0":
						case "3":
						case "4":
							break;
						case "1":
						case "5":
							this._arg.formbase.N_PLAN_BASE_PRICE = rowDate["DATE_N_PLAN_STOCK_BASE_PRICE"].ToString();
							this._arg.formbase.N_PLAN_DISP_PRICE = rowDate["DATE_N_PLAN_STOCK_DISP_PRICE"].ToString();
							break;
					}
					// The cast needs the stock price columns to hold int values; int.Parse needs
					// numeric plan prices.
					fro.N_SPECIAL_BASE_PRICE = string.Format("{0}", (int)rowDate["DATE_N_PLAN_STOCK_BASE_PRICE"] - int.Parse(this._arg.formbase.N_PLAN_BASE_PRICE));
					fro.N_SPECIAL_DISP_PRICE = string.Format("{0}", (int)rowDate["DATE_N_PLAN_STOCK_DISP_PRICE"] - int.Parse(this._arg.formbase.N_PLAN_DISP_PRICE));
					nowDate = date;
				}

				// j is shared across nights: OPTION rows are read in order while they match the
				// current date and have type "0", and the first row that does not match stops
				// reading until the next date. Type-0 rows therefore have to come in the same date
				// order as DATE rows.
				while(j < optionTable.Rows.Count)
				{
					DataRow rowOption = optionTable.Rows[j];
					if (date.Equals(Utility.ToStr(rowOption["OPTION_S_RESERVE_DATE"])) && "0".Equals(Utility.ToStr(rowOption["OPTION_B_OPTION_TYPE"])))
					{
						FormOption fo = new FormOption();
						fo.N_BASE_PRICE = "";
						fo.N_DISP_PRICE = "";
						fo.N_OPTION_ID = Utility.ToStr(rowOption["OPTION_N_OPTION_ID"]);
						fo.S_OPTION_NAME = Utility.ToStr(rowOption["OPTION_S_OPTION_NAME"]);
						fo.B_COUNT_FLAG = Utility.ToStr(rowOption["OPTION_S_COUNT_TYPE"]);
						fo.N_RESERVE_NUM = Utility.ToStr(rowOption["OPTION_N_RESERVE_NUM"]);
						fo.S_PRICE_UNIT = Utility.ToStr(rowOption["OPTION_S_PRICE_UNIT"]);
						fo.S_NES_QUESTION_TITLE = "";
						fo.N_NES_QUESTION_ID = "";
						fo.S_NES_QUESTION_TEXT = Utility.ToStr(rowOption["OPTION_S_SUB_QUESTION_ANSWER"]);
						fo.N_OPTION_TIME_ID = "";
						fo.S_OPTION_TIME_TEXT = Utility.ToStr(rowOption["OPTION_S_RESERVATION_ANSWER"]);
						fo.S_OTHER_QUESTION_ID = "";
						fo.S_OTHER_QUESTION_TEXT = Utility.ToStr(rowOption["OPTION_S_OTHERS_ANSWER"]);
					
						fro.formOptionList.Add(fo);

						j++;
					} 
					else 
					{
						break;
					}
				}
			}

			// The last group is only closed here, after the loop.
			if (fro != null)
				this._arg.reserveOptionList.Add(fro);

			// Every option whose type is not "0" goes to birthdayOptionList, whatever its date.
			for ( i = 0; i < optionTable.Rows.Count; i++ )
			{
				DataRow rowOption = optionTable.Rows[i];
				if (!"0".Equals(Utility.ToStr(rowOption["OPTION_B_OPTION_TYPE"])))
				{
					FormOption fo = new FormOption();
					fo.N_BASE_PRICE = "";
					fo.N_DISP_PRICE = "";
					fo.N_OPTION_ID = Utility.ToStr(rowOption["OPTION_N_OPTION_ID"]);
					fo.S_OPTION_NAME = Utility.ToStr(rowOption["OPTION_S_OPTION_NAME"]);
					fo.B_COUNT_FLAG = Utility.ToStr(rowOption["OPTION_S_COUNT_TYPE"]);
					fo.N_RESERVE_NUM = Utility.ToStr(rowOption["OPTION_N_RESERVE_NUM"]);
					fo.S_PRICE_UNIT = Utility.ToStr(rowOption["OPTION_S_PRICE_UNIT"]);
					fo.S_NES_QUESTION_TITLE = "";
					fo.N_NES_QUESTION_ID = "";
					fo.S_NES_QUESTION_TEXT = Utility.ToStr(rowOption["OPTION_S_SUB_QUESTION_ANSWER"]);
					fo.N_OPTION_TIME_ID = "";
					fo.S_OPTION_TIME_TEXT = Utility.ToStr(rowOption["OPTION_S_RESERVATION_ANSWER"]);
					fo.S_OTHER_QUESTION_ID = "";
					fo.S_OTHER_QUESTION_TEXT = Utility.ToStr(rowOption["OPTION_S_OTHERS_ANSWER"]);
					this._arg.birthdayOptionList.Add(fo);
				}
			}
		}

		/// <summary>
		/// Outer table: one row per night, with the display date, the date used for matching, and a
		/// nested table of that night's options.
		/// </summary>
		private DataTable GetOutTable()
		{
			DataTable retTable = new DataTable();
			retTable.Columns.Add(new DataColumn("S_CHECKIN_DATE", typeof(string)));
			retTable.Columns.Add(new DataColumn("S_LODGING_DATE", typeof(string)));
			retTable.Columns.Add(new DataColumn("indata", typeof(DataTable)));
			return retTable;
		}

		/// <summary>
		/// Inner table for one night; the bool columns are given "True"/"False" strings, which the
		/// DataRow converts.
		/// </summary>
		private DataTable GetOptionTable()
		{
			DataTable retTable = new DataTable();
			retTable.Columns.Add(new DataColumn("N_OPTION_ID", typeof(int)));
			retTable.Columns.Add(new DataColumn("S_OPTION_NAME", typeof(string)));
			retTable.Columns.Add(new DataColumn("S_BASE_PRICE", typeof(string)));
			retTable.Columns.Add(new DataColumn("S_DISP_PRICE", typeof(string)));
			retTable.Columns.Add(new DataColumn("B_OPTION_VISIBLE", typeof(bool)));
			retTable.Columns.Add(new DataColumn("B_KANBAI_VISIBLE", typeof(bool)));
			retTable.Columns.Add(new DataColumn("B_READY_VISIBLE", typeof(bool)));
			retTable.Columns.Add(new DataColumn("S_IMAGE", typeof(string)));
			retTable.Columns.Add(new DataColumn("B_SELECTED", typeof(bool)));
			retTable.Columns.Add(new DataColumn("B_PRERESERVE_FLAG", typeof(string)));
			retTable.Columns.Add(new DataColumn("N_RESERVE_NUM", typeof(string)));

			retTable.Columns.Add(new DataColumn("S_NES_QUESTION_TEXT", typeof(string)));
			retTable.Columns.Add(new DataColumn("S_OPTION_TIME_TEXT", typeof(string)));
			retTable.Columns.Add(new DataColumn("S_OTHER_QUESTION_TEXT", typeof(string)));
			return retTable;
		}

		/// <summary>
		/// Linear search by exact string match on D_CHECKIN_DATE; returns the first index or -1.
		/// </summary>
		private int FindReserveOption(string checkinDate) 
		{
			for ( int i = 0; i < this._arg.reserveOptionList.Count; i++)
			{
				FormReserveOption fro = this._arg.getReserveOption(i);
				if (checkinDate.Equals(fro.D_CHECKIN_DATE))
					return i;
			}

			return -1;
		}

		/// <summary>
		/// Returns the stored option with the same name on the given night, or a new empty
		/// FormOption when the position is -1 or nothing matches, so callers can read fields
		/// without null checks. With two options of the same name, the first wins.
		/// </summary>
		private FormOption FindOption(int reserve_pos, string optionText) 
		{
			if(reserve_pos == -1)
			{
				return new FormOption();
			}
			else
			{
				FormReserveOption fro = this._arg.getReserveOption(reserve_pos);
				for ( int i = 0; i < fro.formOptionList.Count; i++)
				{
					FormOption fo = fro.getOption(i);
					if (optionText.Equals(fo.S_OPTION_NAME))
						return fo;
				}
			}

			return new FormOption();
		}

		/// <summary>
		/// Runs in this order: load the reservation into _arg, build one row per stayed night, add
		/// each option row to its night, empty the option lists, bind, and serialize _arg into
		/// hdnFormReserve.
		/// </summary>
		private bool ExecBind() 
		{
			// 戻り値用変数
			bool resultContext = false;

			setReserveInfo();

			this.lblFacilityName.Text = this._arg.formbase.S_FACILITY_NAME;

			MitetorOption nosoption = new MitetorOption();
			DateTime start, end;

			// Eight characters are read as four digits of year, two of month and two of day; any
			// other form goes to DateTime.Parse.
			if (this._arg.formbase.D_RESERVE_DATE.Length == 8)
			{
				string date = this._arg.formbase.D_RESERVE_DATE; 
				start = new DateTime( int.Parse(date.Substring(0, 4)), int.Parse(date.Substring(4, 2)), int.Parse(date.Substring(6, 2)));
			}
			else 
				start = DateTime.Parse(this._arg.formbase.D_RESERVE_DATE);
			// The last night is start plus stays minus one, so 2 stays give start and the next
			// day; 0 stays put end before start and no night rows are made.
			end = start.AddDays(int.Parse(this._arg.formbase.N_STAY_COUNT)-1);
			
			int facility = int.Parse(this._arg.formbase.N_FACILITY_ID);
			int plan = int.Parse(this._arg.formbase.N_PLAN_ID);
			DataTable dt = nosoption.GetDateOptionListByReserve(hdnReserveNo.Text);
			DataRow dr = null;
			DataTable indt = null;
			DataRow indr = null;
			int rows = dt.Rows.Count;

//Mod 2006.01.10 毎日変更対応 ここから・・・
			string nowDate = "";
			string imageParam = "";
			FormReserveOption fro = null;
			int formReserveOptionPos = 0;
			FormOption fo = null;

			// Picks the image folder from the session kind; any other kind leaves imageParam
			// empty.
			string session = Utility.ToStr(Session["SSHEADKIND"]);
			if (session.Equals("H"))
				imageParam = "Hotel";
			else if(session.Equals("O") || session.Equals("R"))
				imageParam = "Onsen";

			DataTable outdt = GetOutTable();
			// The comparison includes end, so the last night gets a row.
			for (DateTime workDate = start; (workDate-end).Days <= 0; workDate = workDate.AddDays(1)) 
			{
				dr = outdt.NewRow();
				dr["S_CHECKIN_DATE"] = String.Format("{0:MM月dd日}", workDate);
				dr["S_LODGING_DATE"] = String.Format("{0:yyyy/MM/dd}", workDate);
				// "INDATA" finds the "indata" column because DataTable column lookup falls back to
				// a case-insensitive match.
				dr["INDATA"] = GetOptionTable();
				outdt.Rows.Add(dr);
			}

			DataRow prevROW;
			DateTime setDate;
			formReserveOptionPos = -1;

			// Every option row is compared against every night; FindReserveOption runs for each
			// row before the date test.
			for (int i = 0; i < outdt.Rows.Count; i ++ )
			{
				for (int j = 0; j < dt.Rows.Count; j ++ ) 
				{
					prevROW = dt.Rows[j];
					nowDate = Utility.ToStr(prevROW["S_LODGING_DATE"]);
					
					formReserveOptionPos = FindReserveOption(nowDate);

					setDate = DateTime.Parse(nowDate);
					if (setDate.Date == DateTime.Parse(Utility.ToStr(outdt.Rows[i]["S_LODGING_DATE"])).Date) 
					{
						indt = (DataTable)outdt.Rows[i]["INDATA"];

						indr = indt.NewRow();

						string count = Utility.ToStr(prevROW["N_OPTION_ID"]);
						indr["N_OPTION_ID"] = Utility.ToInt(count);
						indr["B_PRERESERVE_FLAG"] = Utility.ToInt(prevROW["B_PRERESERVE_FLAG"]);
						string optionName = Utility.ToStr(prevROW["S_OPTION_NAME"]);
						indr["S_OPTION_NAME"] = optionName;
						indr["S_BASE_PRICE"] = String.Format("{0:#,##0}", Utility.ToInt(prevROW["N_STOCK_BASE_PRICE"]));
						indr["S_DISP_PRICE"] = String.Format("{0:#,##0}", Utility.ToInt(prevROW["N_STOCK_DISP_PRICE"]));

						// B_SOLD_OUT "2" shows only the B_READY_VISIBLE part. "0", or any reserved
						// option, shows the selectable option. Other values show the
						// B_KANBAI_VISIBLE part.
						if("2".Equals(Utility.ToStr(prevROW["B_SOLD_OUT"])))
						{
							indr["B_OPTION_VISIBLE"] = bool.FalseString;
							indr["B_KANBAI_VISIBLE"] = bool.FalseString;
							indr["B_READY_VISIBLE"] = bool.TrueString;
						}
						else if("0".Equals(Utility.ToStr(prevROW["B_SOLD_OUT"])) || !"0".Equals(Utility.ToStr(prevROW["B_RESERVED"])))
						{
							indr["B_OPTION_VISIBLE"] = bool.TrueString;
							indr["B_KANBAI_VISIBLE"] = bool.FalseString;
							indr["B_READY_VISIBLE"] = bool.FalseString;
						}
						else
						{
							indr["B_OPTION_VISIBLE"] = bool.FalseString;
							indr["B_KANBAI_VISIBLE"] = bool.TrueString;
							indr["B_READY_VISIBLE"] = bool.FalseString;
						}

						// E.g. imageParam "Hotel", facility 12 and option 345 give
						// "/Hotel/0012/images/option_top_00345.jpg".
						indr["S_IMAGE"] = string.Format("/{0}/{1:0000}/images/option_top_{2:00000}.jpg", 
							imageParam, 
							int.Parse(this._arg.formbase.N_FACILITY_ID),
							Utility.ToInt(prevROW["N_OPTION_ID"]));

						// Options already on the reservation start checked.
						if("0".Equals(Utility.ToStr(prevROW["B_RESERVED"])))
							indr["B_SELECTED"] = bool.FalseString;
						else
							indr["B_SELECTED"] = bool.TrueString;

						// This has to run before the lists are emptied below, so stored counts and
						// answers reach the hidden fields that setOptionSelect reads back.
						fo = FindOption(formReserveOptionPos, optionName);
						indr["N_RESERVE_NUM"] = fo.N_RESERVE_NUM;
						indr["S_NES_QUESTION_TEXT"] = fo.S_NES_QUESTION_TEXT;
						indr["S_OPTION_TIME_TEXT"] = fo.S_OPTION_TIME_TEXT;
						indr["S_OTHER_QUESTION_TEXT"] = fo.S_OTHER_QUESTION_TEXT;

						indt.Rows.Add(indr);
					}
				}
			}

			//前画面で表示した値をクリア
			for ( int i = 0; i < this._arg.reserveOptionList.Count; i++)
			{
				fro = this._arg.getReserveOption(i);
				// Emptying the lists here means the serialized state keeps each night's entry and
				// special prices but no options, so setOptionSelect rebuilds them only from the
				// checked boxes.
				fro.formOptionList = new ArrayList();
			}

			//Mod 2006.01.10 毎日変更対応　ここまで・・・

			dlOptionFirst.DataSource = outdt;
			// Binding raises OutDataBound for each night, which binds that night's inner list.
			dlOptionFirst.DataBind();

			// オブジェクトシリアライザーを生成
			FormReserveSerializer frs = new FormReserveSerializer();
			// 予約情報を保存する
			this.hdnFormReserve.Text = frs.Serialize(this._arg);
				
			return resultContext;
		}

		/// <summary>
		/// Binds each data item's inner DataList to its nested table; a night with no options hides
		/// pnlFirst and shows pnlScond.
		/// </summary>
		private void OutDataBound(Object sender, DataListItemEventArgs e)
		{
			if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem)
			{
				DataRowView drv = (DataRowView)e.Item.DataItem;
				DataTable dt = (DataTable)drv["INDATA"];
				if (dt.Rows.Count == 0)
				{
					Panel pnlFirst = (Panel)e.Item.FindControl("pnlFirst");
					pnlFirst.Visible = false;
					Panel pnlScond = (Panel)e.Item.FindControl("pnlScond");
					pnlScond.Visible = true;
					// Mono の DataList は一度もバインドされないとポストバック時に Controls で例外になるため、空のまま結び付ける
					DataList dlEmpty = (DataList)e.Item.FindControl("dlOptionSecond"); dlEmpty.DataSource = dt; dlEmpty.DataBind();
				}
				else
				{
					DataList dlOptionSecond = (DataList)e.Item.FindControl("dlOptionSecond");
					dlOptionSecond.DataSource = (DataTable)drv["INDATA"];
					dlOptionSecond.DataBind();
				}
			}
		}

	}
}
