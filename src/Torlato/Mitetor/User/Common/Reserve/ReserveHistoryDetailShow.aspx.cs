/*
 * Shows the details of one reservation in a popup page. On first load it takes the facility ID and
 * reservation number from session, keeps them in labels and removes the session entries. On every
 * load it binds the reservation, plan, option, guest and facility data to labels, panels and
 * repeaters. ExecBind fetches the reservation DataSet and the facility table and passes them to
 * SetLodgInfo, SetMemberInfo and SetFacilityInfo in that order. SetLodgInfo builds one in-memory
 * row per stay date, each carrying a nested option table, plus a separate table of type "1"
 * options. The ItemDataBound handlers then hide or fill per-item panels from flag columns that
 * SetLodgInfo computed.
 */
using System;
using System.Data;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.Common.User;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.User.Common.Reserve;
namespace Torlato.Mitetor.User.Common.Reserve
{
	/// <summary>
	/// ReservePopupShow の概要の説明です。
	/// </summary>
	public class ReservePopupShow : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblPlanName;
		protected System.Web.UI.WebControls.Label lblPlanPrice;
		protected System.Web.UI.WebControls.Label lblOtherPrice;
		protected System.Web.UI.WebControls.Label lblDate;
		protected System.Web.UI.WebControls.Label lblCheckinDate;
		protected System.Web.UI.WebControls.Label lblCheckinTime;
		protected System.Web.UI.WebControls.Label lblFreeQuestion;
		protected System.Web.UI.WebControls.Label lblTotalPrice;
		protected System.Web.UI.WebControls.Label lblName;
		protected System.Web.UI.WebControls.Label lblNamePron;
		protected System.Web.UI.WebControls.Label lblTel;
		protected System.Web.UI.WebControls.Label lblZipCode;
		protected System.Web.UI.WebControls.Label lblAddress;
		protected System.Web.UI.WebControls.Label lblAge;
		protected System.Web.UI.WebControls.Label lblSex;
		protected System.Web.UI.WebControls.Label lblJob;
		protected System.Web.UI.WebControls.Label lblNotes;
		protected System.Web.UI.WebControls.Label lblEmail;
		protected System.Web.UI.WebControls.Label lblPlan;
		protected System.Web.UI.WebControls.Label lblAnswer;
		protected System.Web.UI.WebControls.Panel pnlFreeQuestion;
		protected System.Web.UI.WebControls.Label lblTraffic;
		protected System.Web.UI.WebControls.Label lblPlanDetail;
		/// <summary>
		/// Copied from lblFacilityId in every Page_Load; ExecBind and SetFacilityInfo parse it with
		/// Int32.Parse / int.Parse, so a non-numeric value throws FormatException.
		/// </summary>
		public string facilityid;
		protected System.Web.UI.WebControls.Label lblBirthday;
		protected System.Web.UI.WebControls.Label lblFacilityTel;
		protected System.Web.UI.WebControls.Label lblFacilityAddress;
		protected System.Web.UI.WebControls.Label lblFacilityTraffic;
		protected System.Web.UI.WebControls.Label lblFacilityParking;
		protected System.Web.UI.WebControls.Label lblFacilityName;
		protected System.Web.UI.WebControls.Panel pnlAttention;
		protected System.Web.UI.WebControls.Label lblAttention;
		protected System.Web.UI.WebControls.Repeater rpDate;
		protected System.Web.UI.WebControls.Repeater rpFreeQuestion;
		protected System.Web.UI.WebControls.Panel pnlBirthday;
		protected System.Web.UI.WebControls.Label lblFreeQuestionFirst;
		protected System.Web.UI.WebControls.Label lblAnswerFirst;
		protected System.Web.UI.WebControls.Panel pnlFreeQuestionFirst;
		protected System.Web.UI.WebControls.Label lblFreeQuestionScond;
		protected System.Web.UI.WebControls.Label lblAnswerScond;
		protected System.Web.UI.WebControls.Panel pnlFreeQuestionScond;
		protected System.Web.UI.WebControls.Label lblFreeQuestionThird;
		protected System.Web.UI.WebControls.Label lblAnswerThird;
		protected System.Web.UI.WebControls.Panel pnlFreeQuestionThird;
		protected System.Web.UI.WebControls.Label lblFreeQuestionForth;
		protected System.Web.UI.WebControls.Label lblAnswerForth;
		protected System.Web.UI.WebControls.Panel pnlFreeQuestionForth;
		protected System.Web.UI.WebControls.Label lblFreeQuestionFifth;
		protected System.Web.UI.WebControls.Label lblAnswerFifth;
		protected System.Web.UI.WebControls.Panel pnlFreeQuestionFifth;
		/// <summary>
		/// Carries the facility ID across postbacks in view state, because the session entry it
		/// came from is removed after the first read.
		/// </summary>
		protected System.Web.UI.WebControls.Label lblFacilityId;
		/// <summary>
		/// Carries the reservation number across postbacks in the same way as lblFacilityId.
		/// </summary>
		protected System.Web.UI.WebControls.Label lblReserveNo;
		protected System.Web.UI.WebControls.Label lblOsnTaxText;
		protected System.Web.UI.WebControls.Label lblHtlTaxText;
		protected System.Web.UI.WebControls.Label lblService;
		protected System.Web.UI.WebControls.Panel pnlService;
		protected System.Web.UI.WebControls.Label lblSpecialDetail;
		protected System.Web.UI.WebControls.Panel pnlSpecial;
		protected System.Web.UI.WebControls.DataList dlOptionFirst;
		protected System.Web.UI.WebControls.Repeater rpBirthFirst;
		/// <summary>
		/// Copied from lblReserveNo in every Page_Load and passed by ExecBind to reserve.GetDetail.
		/// </summary>
		public string reserveno;
		/// <summary>
		/// Business objects created with each page instance. SetLodgInfo declares its own local
		/// Plan, which hides the plan field inside that method.
		/// </summary>
		Starts.Mitetor.TravelBusiness.Reserve	   reserve  = new Starts.Mitetor.TravelBusiness.Reserve();
		Plan   	   plan     = new Plan();
		Facility   facility = new Facility();
		Utility    utility  = new Utility();

		/// <summary>
		/// Reads the keys only when the request is not a postback. It then binds data on every
		/// request, including postbacks, using the values held in the two labels.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			if(!IsPostBack)
			{
				// Both keys must be set in session by whatever opens this popup, before it opens.
				string pFacilityId = (string)Session["SSDETAILFACILITYID"];
				string pReserveNo  = (string)Session["SSDETAILRESERVENO"];
				// A missing (null) or empty value for either key means nothing can be looked up.
				if(pFacilityId==null || pFacilityId.Equals("")
					 || pReserveNo ==null || pReserveNo.Equals(""))
				{
					// Hides the page's own controls and writes a script that closes the browser
					// window. The return skips ExecBind, so no data lookups run.
					this.Visible = false;
					string	strScript="";
					strScript+="<script language=javascript>";
					strScript+="window.close();" ;
					strScript+="</script>";
					Response.Write(strScript);
					return;
				}
				lblFacilityId.Text = pFacilityId;
				lblReserveNo.Text  = pReserveNo;
				// The keys are consumed here, so a fresh GET of this page finds them gone and
				// takes the window-closing branch. Postbacks keep working through the labels.
				Session.Remove("SSDETAILFACILITYID");
				Session.Remove("SSDETAILRESERVENO");
			}
			
			// Runs for both first loads and postbacks, so ExecBind always sees the IDs stored in
			// the labels.
			reserveno	= lblReserveNo.Text;
			facilityid	= lblFacilityId.Text;
			// 予約情報を取得
			ExecBind();
		}

		/// <summary>
		/// InitializeComponent must run before base.OnInit so that the Load and ItemDataBound
		/// handlers are attached before those events fire.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN : この呼び出しは ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		///  デザイナサポートに必要なメソッドです。
		///  このメソッドの内容を変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.dlOptionFirst.ItemDataBound += new System.Web.UI.WebControls.DataListItemEventHandler(this.OutDataBound);
			this.rpBirthFirst.ItemDataBound += new System.Web.UI.WebControls.RepeaterItemEventHandler(this.InDataBoundBirthRepeater);
			this.Load += new System.EventHandler(this.Page_Load);

		}

		/// <summary>
		/// GetDetail's DataSet must contain tables named RESERVE, OPTION and DATE. The Set methods
		/// read Rows[0] of RESERVE and of the facility table, so an empty table there throws an
		/// exception.
		/// </summary>
		private void ExecBind()
		{
			DataSet     ds       = reserve.GetDetail(reserveno);
			DataTable reserveTable = ds.Tables["RESERVE"];
			DataTable optionTable  = ds.Tables["OPTION"];
			DataTable dateTable    = ds.Tables["DATE"];
			
			// The facility lookup uses the ID from the label, not a value from the reservation
			// row.
			DataTable   facilityTable = facility.GetDetail(Int32.Parse(facilityid));
			
			//宿泊情報表示
			SetLodgInfo(reserveTable,optionTable,dateTable);

			//会員情報表示
			SetMemberInfo(reserveTable);

			//宿
			SetFacilityInfo(facilityTable);
		}
		
		/// <summary>
		/// 宿泊情報表示
		/// </summary>
		public void SetLodgInfo(DataTable reserveTable,DataTable optionTable,DataTable dateTable)
		{

			// This local Plan hides the field of the same name. It is used only to fetch the
			// plan's basic row.
			Plan plan = new Plan();

			// Formats with the current culture's long date pattern ("D"), then appends the weekday
			// label that Utility.getWeekDayNameS returns for the English DayOfWeek name, such as
			// "Monday".
			DateTime startdate = DateTime.Parse(reserveTable.Rows[0]["RESERVE_S_CHECKIN_DATE"].ToString());
			lblCheckinDate.Text = startdate.ToString("D") + 
				Utility.getWeekDayNameS(startdate.DayOfWeek.ToString());

			// Only a flag value of "1" selects the co-sleeping text. Any other value, including
			// empty, selects the other text.
			string    child    = ""	;
			if(Utility.ToStr(reserveTable.Rows[0]["RESERVE_B_CHILD_FLAG"]).Equals("1"))
				child="添い寝あり";
			else
				child="添い寝なし"; 

			// Days are nights plus one; for example, RESERVE_N_STAY_NUM 2 renders as "2泊3日".
			int    	stayday = int.Parse(Utility.ToStr(reserveTable.Rows[0]["RESERVE_N_STAY_NUM"]));
			int    	stayend = stayday+1;
			// Builds the one-line party summary from the men, women, child-flag and room counts.
			// int.Parse throws if any of these columns is empty.
			lblPlan.Text = "男性" + int.Parse(Utility.ToStr(reserveTable.Rows[0]["RESERVE_N_MEN_NUM"])) + "名・女性" +
				int.Parse(Utility.ToStr(reserveTable.Rows[0]["RESERVE_N_WOMEN_NUM"])) + "名・お子様" +
				child+"　部屋数" +int.Parse(Utility.ToStr(reserveTable.Rows[0]["RESERVE_N_ROOM_NUM"])) + "部屋" +
				"　宿泊日数：" + stayday.ToString() +"泊" + stayend + "日"	;
			
			DataTable tblIn;
			DataRow   drIn;
			DataTable tblOption;
			DataRow   drOption;
			
			// Has one row per DATE row. The "indata" column holds a whole DataTable object, which
			// OutDataBound casts back for the nested repeater.
			tblIn = new DataTable();
			tblIn.Columns.Add(new DataColumn("date",typeof(string)));
			tblIn.Columns.Add(new DataColumn("detail",typeof(string)));
			tblIn.Columns.Add(new DataColumn("S_CHECKIN_DAY",typeof(string)));
			tblIn.Columns.Add(new DataColumn("indata", typeof(DataTable)));

			//基本情報取得
			string  planID    	= Utility.ToStr(reserveTable.Rows[0]["RESERVE_N_PLAN_ID"]);
			// The plan's basic row supplies the default prices, the category, the plan name and
			// the free question texts used later in this method.
			DataTable basicTable = plan.GetDetail(Int32.Parse(planID));

			int    	totalprice 	=	0;
			// These start from the plan-level prices. Only categories "1" and "5" overwrite them,
			// with each date's stock prices, inside the loop.
			int    	dispPrice  	=  	int.Parse(Utility.ToStr(basicTable.Rows[0]["N_DISP_PRICE"]));
			int    	basePrice  	=  	int.Parse(Utility.ToStr(basicTable.Rows[0]["N_BASE_PRICE"]));
			int    	planNum    	=	0;
			string 	tempdetail 	=  	"";
			string 	stroptiondate = "";
			DataRow		drOptionDet 	= null;
			MitetorOption 	mitetorOption 	= new MitetorOption();

			// Each stay date adds its plan charge and its type "0" options to totalprice, and its
			// HTML detail text to a tblIn row.
			for(int i=0;i<dateTable.Rows.Count ;i++)
			{
				drIn = tblIn.NewRow();
				
				// The parsed date is matched against each option's reserve date below.
				DateTime dtDate = DateTime.Parse(Utility.ToStr(dateTable.Rows[i]["DATE_S_RESERVE_DATE"]));

				// For example, 2024-03-05 gives "3月5日の料金" here and "3月5日" for S_CHECKIN_DAY.
				drIn["date"] = dtDate.Month + "月" + dtDate.Day + "日の料金";
				drIn["S_CHECKIN_DAY"] = dtDate.Month.ToString()+ "月" + dtDate.Day.ToString() + "日";

				// The head count is men plus women only. It is recomputed for each date from the
				// same reservation row, so it is the same on every date.
				planNum = int.Parse(Utility.ToStr(reserveTable.Rows[0]["RESERVE_N_MEN_NUM"])) + int.Parse(Utility.ToStr(reserveTable.Rows[0]["RESERVE_N_WOMEN_NUM"]));

				//プラン料金
				switch(basicTable.Rows[0]["S_PLAN_CATEGORY"].ToString() )
				{
					// A normal plan keeps the plan-level prices.
					case "0": //通常プラン
						break;
					// A special-day plan prices each date from that date's stock row.
					case "1": //特別日プラン
						dispPrice = Utility.ToInt(dateTable.Rows[i]["DATE_N_PLAN_STOCK_DISP_PRICE"]);
						basePrice = Utility.ToInt(dateTable.Rows[i]["DATE_N_PLAN_STOCK_BASE_PRICE"]);
						break;
					// Hides the special-price panel, which SetFacilityInfo can also hide but never
					// shows again.
					case "3":  //連泊プラン
						pnlSpecial.Visible = false;
						break;
					case "4":  //旅パックプラン
						pnlSpecial.Visible = false;
						break;
					// Uses per-date stock prices like "1" and also hides the special-price panel.
					case "5":  //連泊割引プラン
						dispPrice = Utility.ToInt(dateTable.Rows[i]["DATE_N_PLAN_STOCK_DISP_PRICE"]);
						basePrice = Utility.ToInt(dateTable.Rows[i]["DATE_N_PLAN_STOCK_BASE_PRICE"]);
						pnlSpecial.Visible = false;
						break;
					default:
						break;
				}
				// Starts this date's detail text from scratch. Options for the same date are
				// appended to it below with "<br>" separators.
				tempdetail = Utility.ToStr( basicTable.Rows[0]["S_PLAN_NAME"] ) + "<br>"
					+ basePrice.ToString() + "円(税・サ込" + dispPrice.ToString() + "円)×" + planNum	+ "名";

				// For example, 10000 yen display price × 2 guests adds 20000 to the running total,
				// which spans all dates.
				totalprice += planNum * dispPrice;
				
				// This is the date's stock display price minus the price in effect. For categories
				// "1" and "5" it is 0, because dispPrice was just read from the same column. For
				// category "0" with a plan price of 10000, a stock price of 12000 and 2 guests, it
				// adds "＋特別日料金2000円×2名" to the text and 4000 to the total.
				int oprice = Utility.ToInt(dateTable.Rows[i]["DATE_N_PLAN_STOCK_DISP_PRICE"]) - dispPrice;
				if(oprice != 0)
				{
					tempdetail += "＋特別日料金" + oprice + "円×" + planNum + "名" ;
					totalprice += oprice * planNum;
				}


				// A new option table is built for each date. Its column names are the ones
				// InDataBoundRepeater reads from each row.
				tblOption = new DataTable();
				tblOption.Columns.Add(new DataColumn("N_OPTION_ID"));
				tblOption.Columns.Add(new DataColumn("S_OPTION_NAME"));
				tblOption.Columns.Add(new DataColumn("N_DISP_PRICE"));
				tblOption.Columns.Add(new DataColumn("B_COUNT_FLAG"));
				tblOption.Columns.Add(new DataColumn("B_OPTION_TIME"));
				tblOption.Columns.Add(new DataColumn("B_NES_QUESTION_FLAG"));
				tblOption.Columns.Add(new DataColumn("B_OTH_QUESTION_FLAG"));
				tblOption.Columns.Add(new DataColumn("N_OPTION_UNITNUM"));
				tblOption.Columns.Add(new DataColumn("S_PRICE_UNIT"));
				tblOption.Columns.Add(new DataColumn("S_NES_QUESTION_TITLE"));
				tblOption.Columns.Add(new DataColumn("S_NES_QUESTION_ANS"));
				tblOption.Columns.Add(new DataColumn("S_OPTION_TIME_TITLE"));
				tblOption.Columns.Add(new DataColumn("S_OPTION_TIME_ANS"));
				tblOption.Columns.Add(new DataColumn("S_OTH_QUESTION_ANS"));
				tblOption.Columns.Add(new DataColumn("price_visible", typeof(bool)));
				
				FormOption fo;
				// Scans every option row for every date. Only type "0" options on this exact date
				// are attached here; type "1" options are handled after the loop.
				for(int j=0;j<optionTable.Rows.Count;j++)
				{
				    // The (string) cast requires OPTION_S_RESERVE_DATE to hold a string; a DBNull
				    // there throws InvalidCastException.
				    if(dtDate==DateTime.Parse((string)optionTable.Rows[j]["OPTION_S_RESERVE_DATE"]) 
						&& Utility.ToStr(optionTable.Rows[j]["OPTION_B_OPTION_TYPE"]).Equals("0") )
					{
						// Count type "2" shows the option's own price unit after the count. Every
						// other count type shows "名".
						if(Utility.ToStr( optionTable.Rows[j]["OPTION_S_COUNT_TYPE"]).Equals("2"))
							stroptiondate = Utility.ToStr( optionTable.Rows[j]["OPTION_S_PRICE_UNIT"] );
						else
							stroptiondate = "名";

						// The option charge is price × reserved count; for example, 1500 × 3 adds
						// 4500 to totalprice and appends "：1500円×3名".
						int iPrice = int.Parse(Utility.ToStr(optionTable.Rows[j]["OPTION_N_STOK_DISP_PRICE"]));
						int iPlan  = int.Parse(Utility.ToStr(optionTable.Rows[j]["OPTION_N_RESERVE_NUM"]));
						tempdetail += "<br>" + Utility.ToStr( optionTable.Rows[j]["OPTION_S_OPTION_NAME"] )
							+ "：" + Utility.ToStr(iPrice) +"円×" + Utility.ToStr(iPlan) +  stroptiondate;
						totalprice += iPrice * iPlan;

						// The FormOption collects the option's answers and IDs, and is then
						// flattened into the row for the nested repeater.
						fo= new FormOption();
						fo.N_BASE_PRICE				= "";
						fo.N_DISP_PRICE				= Utility.ToStr( optionTable.Rows[j]["OPTION_N_STOK_DISP_PRICE"] );
						fo.N_OPTION_ID				= Utility.ToStr( optionTable.Rows[j]["OPTION_N_OPTION_ID"] );
						fo.S_OPTION_NAME			= Utility.ToStr( optionTable.Rows[j]["OPTION_S_OPTION_NAME"] );
						fo.B_COUNT_FLAG				= Utility.ToStr( optionTable.Rows[j]["OPTION_S_COUNT_TYPE"] );
						fo.N_RESERVE_NUM			= Utility.ToStr( optionTable.Rows[j]["OPTION_N_RESERVE_NUM"] );
						fo.S_PRICE_UNIT				= Utility.ToStr( optionTable.Rows[j]["OPTION_S_PRICE_UNIT"] );
						fo.N_NES_QUESTION_ID		= "";
						fo.S_NES_QUESTION_TEXT		= Utility.ToStr( optionTable.Rows[j]["OPTION_S_SUB_QUESTION_ANSWER"] );
						fo.N_OPTION_TIME_ID			= "";
						fo.S_OPTION_TIME_TEXT		= Utility.ToStr( optionTable.Rows[j]["OPTION_S_RESERVATION_ANSWER"] );
						fo.S_OTHER_QUESTION_ID		= "";
						fo.S_OTHER_QUESTION_TEXT	= Utility.ToStr( optionTable.Rows[j]["OPTION_S_OTHERS_ANSWER"] );

						// The lookup table has one row (date, option ID). Only the first result
						// row is used. If nothing comes back, the time title, question title and
						// pre-reserve flag keep the values FormOption holds by default.
						DataTable inTbl = new DataTable();
						inTbl.Columns.Add(new DataColumn("S_LODGING_DATE"));
						inTbl.Columns.Add(new DataColumn("N_OPTION_ID", typeof(Int32)));
						DataRow inRow = null;
						inRow = inTbl.NewRow();

						inRow["S_LODGING_DATE"]	= Utility.ToStr( optionTable.Rows[j]["OPTION_S_RESERVE_DATE"] );
						inRow["N_OPTION_ID"]	= int.Parse( fo.N_OPTION_ID );

						inTbl.Rows.Add(inRow);
						DataTable dt = mitetorOption.GetOptionListBySelected(inTbl);
						if(dt.Rows.Count > 0)
						{
							fo.S_OPTION_TIME_TITLE = Utility.ToStr( dt.Rows[0]["S_OPTION_TIME"] );
							fo.S_NES_QUESTION_TITLE = Utility.ToStr( dt.Rows[0]["S_SUB_QUESTION_TEXT"] );
							fo.B_PRERESERVE_FLAG = Utility.ToStr( dt.Rows[0]["B_PRERESERVE_FLAG"] );
						}

						drOptionDet						= tblOption.NewRow();
						drOptionDet["N_OPTION_ID"]		= fo.N_OPTION_ID;
						drOptionDet["S_OPTION_NAME"]	= fo.S_OPTION_NAME;
						// Parses the raw price and count again, only to reformat them with
						// thousand separators; for example, 12000 becomes "12,000".
						int iPrice1						= int.Parse( fo.N_DISP_PRICE );
						int iPlan1						= int.Parse( fo.N_RESERVE_NUM );
						drOptionDet["N_DISP_PRICE"] 	= string.Format("{0:#,##0}",iPrice1 );
						drOptionDet["N_OPTION_UNITNUM"] = string.Format("{0:#,##0}",iPlan1);					
						drOptionDet["S_PRICE_UNIT"]		= fo.S_PRICE_UNIT;
						drOptionDet["S_NES_QUESTION_TITLE"] = fo.S_NES_QUESTION_TITLE;
						drOptionDet["S_NES_QUESTION_ANS"]= fo.S_NES_QUESTION_TEXT;
						drOptionDet["S_OPTION_TIME_TITLE"] = fo.S_OPTION_TIME_TITLE;
						drOptionDet["S_OPTION_TIME_ANS"] = fo.S_OPTION_TIME_TEXT;
						drOptionDet["S_OTH_QUESTION_ANS"] = fo.S_OTHER_QUESTION_TEXT;
						drOptionDet["B_COUNT_FLAG"] = fo.B_COUNT_FLAG;
						// An option whose pre-reserve flag is "1" gets price_visible false. Any
						// other flag value gets true.
						if( fo.B_PRERESERVE_FLAG.Equals("1") )
							drOptionDet["price_visible"] = false;
						else
							drOptionDet["price_visible"] = true;
						// Each "_FLAG"/"B_OPTION_TIME" column is "1" when the guest's answer text
						// is non-empty and "0" otherwise. The repeater handlers hide the matching
						// panel on "0".
						if("".Equals(fo.S_NES_QUESTION_TEXT))
							drOptionDet["B_NES_QUESTION_FLAG"] = "0";
						else
							drOptionDet["B_NES_QUESTION_FLAG"] = "1";
						if("".Equals(fo.S_OPTION_TIME_TEXT))
							drOptionDet["B_OPTION_TIME"] = "0";
						else
							drOptionDet["B_OPTION_TIME"] = "1";
						if("".Equals(fo.S_OTHER_QUESTION_TEXT))
							drOptionDet["B_OTH_QUESTION_FLAG"] = "0";
						else
							drOptionDet["B_OTH_QUESTION_FLAG"] = "1";

						tblOption.Rows.Add(drOptionDet);
					}
				}
					
				drIn["detail"] = tempdetail;
				// tblOption was assigned just above for this date, so indata receives that table
				// even when it has zero rows. OutDataBound hides the option detail for zero rows.
				if(tblOption!=null)
					drIn["indata"] = tblOption;
				else
					drIn["indata"] = System.DBNull.Value;
				tblIn.Rows.Add(drIn);
			}

			// The same tblIn feeds both the date repeater and the option DataList.
			rpDate.DataSource = tblIn;
			rpDate.DataBind();

			dlOptionFirst.DataSource = tblIn;
			// Setting one repeat column per row lays the dates out side by side in a single row.
			dlOptionFirst.RepeatColumns = tblIn.Rows.Count;
			dlOptionFirst.DataBind();
			
			// This second table has the same columns except price_visible, which
			// InDataBoundBirthRepeater does not read.
			tblOption = new DataTable();
			tblOption.Columns.Add(new DataColumn("N_OPTION_ID"));
			tblOption.Columns.Add(new DataColumn("S_OPTION_NAME"));
			tblOption.Columns.Add(new DataColumn("N_DISP_PRICE"));
			tblOption.Columns.Add(new DataColumn("B_COUNT_FLAG"));
			tblOption.Columns.Add(new DataColumn("B_OPTION_TIME"));
			tblOption.Columns.Add(new DataColumn("B_NES_QUESTION_FLAG"));
			tblOption.Columns.Add(new DataColumn("B_OTH_QUESTION_FLAG"));
			tblOption.Columns.Add(new DataColumn("N_OPTION_UNITNUM"));
			tblOption.Columns.Add(new DataColumn("S_PRICE_UNIT"));
			tblOption.Columns.Add(new DataColumn("S_NES_QUESTION_TITLE"));
			tblOption.Columns.Add(new DataColumn("S_NES_QUESTION_ANS"));
			tblOption.Columns.Add(new DataColumn("S_OPTION_TIME_TITLE"));
			tblOption.Columns.Add(new DataColumn("S_OPTION_TIME_ANS"));
			tblOption.Columns.Add(new DataColumn("S_OTH_QUESTION_ANS"));

			// Type "1" options are collected from all dates without date matching. Unlike type "0"
			// options, their prices are not added to totalprice.
			for(int i=0;i<optionTable.Rows.Count;i++)
			{
				if( Utility.ToStr(optionTable.Rows[i]["OPTION_B_OPTION_TYPE"]).Equals("1")
					)
				{
					FormOption fo= new FormOption();
					fo.N_BASE_PRICE				= "";
					fo.N_DISP_PRICE				= Utility.ToStr( optionTable.Rows[i]["OPTION_N_STOK_DISP_PRICE"] );
					fo.N_OPTION_ID				= Utility.ToStr( optionTable.Rows[i]["OPTION_N_OPTION_ID"] );
					fo.S_OPTION_NAME			= Utility.ToStr( optionTable.Rows[i]["OPTION_S_OPTION_NAME"] );
					fo.B_COUNT_FLAG				= Utility.ToStr( optionTable.Rows[i]["OPTION_S_COUNT_TYPE"] );
					fo.N_RESERVE_NUM			= Utility.ToStr( optionTable.Rows[i]["OPTION_N_RESERVE_NUM"] );
					fo.S_PRICE_UNIT				= Utility.ToStr( optionTable.Rows[i]["OPTION_S_PRICE_UNIT"] );
					// The chained assignment sets both the question title and the question ID to
					// "". The title may then be replaced by the lookup below.
					fo.S_NES_QUESTION_TITLE = fo.N_NES_QUESTION_ID				= "";
					fo.S_NES_QUESTION_TEXT				= Utility.ToStr( optionTable.Rows[i]["OPTION_S_SUB_QUESTION_ANSWER"] );
					fo.N_OPTION_TIME_ID				= "";
					fo.S_OPTION_TIME_TEXT				= Utility.ToStr( optionTable.Rows[i]["OPTION_S_RESERVATION_ANSWER"] );
					fo.S_OTHER_QUESTION_ID				= "";
					fo.S_OTHER_QUESTION_TEXT				= Utility.ToStr( optionTable.Rows[i]["OPTION_S_OTHERS_ANSWER"] );

					// Defaults the flag to "0" so it has a value even when the lookup returns no
					// rows.
					fo.B_PRERESERVE_FLAG = "0";

					DataTable inTbl = new DataTable();
					inTbl.Columns.Add(new DataColumn("S_LODGING_DATE"));
					inTbl.Columns.Add(new DataColumn("N_OPTION_ID", typeof(Int32)));
					DataRow inRow = null;
					inRow = inTbl.NewRow();

					inRow["S_LODGING_DATE"]	= Utility.ToStr( optionTable.Rows[i]["OPTION_S_RESERVE_DATE"] );
					inRow["N_OPTION_ID"]	= int.Parse( fo.N_OPTION_ID );

					inTbl.Rows.Add(inRow);

					// Same one-row (date, option ID) lookup as above, but through
					// GetBirthdayListBySelected.
					DataTable dt = mitetorOption.GetBirthdayListBySelected(inTbl);
					if(dt.Rows.Count > 0)
					{
						fo.S_OPTION_TIME_TITLE = Utility.ToStr( dt.Rows[0]["S_OPTION_TIME"] );
						fo.S_NES_QUESTION_TITLE = Utility.ToStr( dt.Rows[0]["S_SUB_QUESTION_TEXT"] );
						fo.B_PRERESERVE_FLAG = Utility.ToStr( dt.Rows[0]["B_PRERESERVE_FLAG"] );
					}

					drOption						= tblOption.NewRow();
					drOption["N_OPTION_ID"]			= fo.N_OPTION_ID;
					drOption["S_OPTION_NAME"]		= fo.S_OPTION_NAME;
					int iPrice1						= int.Parse( fo.N_DISP_PRICE );
					int iPlan1						= int.Parse( fo.N_RESERVE_NUM );
					drOption["N_DISP_PRICE"] 		= string.Format("{0:#,##0}",iPrice1 );
					drOption["N_OPTION_UNITNUM"] 	= string.Format("{0:#,##0}",iPlan1);					
					drOption["S_PRICE_UNIT"]		= fo.S_PRICE_UNIT;
					drOption["S_NES_QUESTION_TITLE"] = fo.S_NES_QUESTION_TITLE;
					drOption["S_NES_QUESTION_ANS"]= fo.S_NES_QUESTION_TEXT;
					drOption["S_OPTION_TIME_TITLE"] = fo.S_OPTION_TIME_TITLE;
					drOption["S_OPTION_TIME_ANS"] = fo.S_OPTION_TIME_TEXT;
					drOption["S_OTH_QUESTION_ANS"] = fo.S_OTHER_QUESTION_TEXT;
					drOption["B_COUNT_FLAG"] = fo.B_COUNT_FLAG;
					if("".Equals(fo.S_NES_QUESTION_TEXT))
						drOption["B_NES_QUESTION_FLAG"] = "0";
					else
						drOption["B_NES_QUESTION_FLAG"] = "1";
					if("".Equals(fo.S_OPTION_TIME_TEXT))
						drOption["B_OPTION_TIME"] = "0";
					else
						drOption["B_OPTION_TIME"] = "1";
					if("".Equals(fo.S_OTHER_QUESTION_TEXT))
						drOption["B_OTH_QUESTION_FLAG"] = "0";
					else
						drOption["B_OTH_QUESTION_FLAG"] = "1";

					tblOption.Rows.Add(drOption);
				}
			}

			// Binding fires InDataBoundBirthRepeater for each item, which reads the string columns
			// set above.
			rpBirthFirst.DataSource = tblOption;
			rpBirthFirst.DataBind();

			// The check-in time is HTML-encoded because it comes from guest input.
			lblCheckinTime.Text	= HttpUtility.HtmlEncode(Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_CHECKIN_TIME"]));

			// Shows the name of the first type "1" option and stops. If there is none, the panel
			// is hidden. With an empty option table the loop never runs, and pnlBirthday keeps its
			// markup visibility.
			for(int i=0;i<optionTable.Rows.Count;i++)
			{
				if( Utility.ToStr(optionTable.Rows[i]["OPTION_B_OPTION_TYPE"]).Equals("1"))
				{
					pnlBirthday.Visible = true;
					lblBirthday.Text =  Utility.ToStr( optionTable.Rows[i]["OPTION_S_OPTION_NAME"] );
					break;
				}
				else
				{
					pnlBirthday.Visible = false;
				}

			}

			// Access codes T, C and O map to these three labels in order. Any other code leaves
			// lblTraffic at its markup text.
			string[] arrTraffic ={"電車","車","その他"};
			string strTraffic =Utility.ToStr( reserveTable.Rows[0]["RESERVE_S_ACCESS_TYPE"] );
			if("T".Equals(strTraffic)) lblTraffic.Text = arrTraffic[0];
			else if("C".Equals(strTraffic)) lblTraffic.Text = arrTraffic[1];
			else if("O".Equals(strTraffic)) lblTraffic.Text =arrTraffic[2];
			
			// Each of the five free-question blocks reads the question text from the plan, leaving
			// it empty if the column read throws. It reads the answer from the reservation and
			// shows the panel only when the answer is non-empty.
			string aboutFreeQ = "";
			try
			{
				aboutFreeQ = Utility.ToStr( basicTable.Rows[0]["S_FREE_QUESTION1"] );
			}
			catch(Exception ex)
			{
				System.Diagnostics.Debug.WriteLine(ex.ToString());
			}

			string aboutFreeQAns = Utility.ToStr( reserveTable.Rows[0]["RESERVE_S_FREE_ANSWER1"] );
			if( !aboutFreeQAns.Equals("") )
			{
				lblFreeQuestionFirst.Text = aboutFreeQ;
				// Only the guest's answer is HTML-encoded; the question text comes from the plan
				// row.
				lblAnswerFirst.Text = HttpUtility.HtmlEncode(aboutFreeQAns);
				pnlFreeQuestionFirst.Visible = true;
			}
			else
				pnlFreeQuestionFirst.Visible = false;


			// Second question: the same steps with S_FREE_QUESTION2 and RESERVE_S_FREE_ANSWER2.
			aboutFreeQ = "";
			try
			{
				aboutFreeQ = Utility.ToStr( basicTable.Rows[0]["S_FREE_QUESTION2"] );
			}
			catch(Exception ex)
			{
				System.Diagnostics.Debug.WriteLine(ex.ToString());
			}

			aboutFreeQAns = Utility.ToStr( reserveTable.Rows[0]["RESERVE_S_FREE_ANSWER2"] );
			if( !aboutFreeQAns.Equals("") )
			{
				lblFreeQuestionScond.Text = aboutFreeQ;
				lblAnswerScond.Text = HttpUtility.HtmlEncode(aboutFreeQAns);
				pnlFreeQuestionScond.Visible = true;
			}
			else
				pnlFreeQuestionScond.Visible = false;

			
			// Third question, same pattern.
			aboutFreeQ = "";
			try
			{
				aboutFreeQ = Utility.ToStr( basicTable.Rows[0]["S_FREE_QUESTION3"] );
			}
			catch(Exception ex)
			{
				System.Diagnostics.Debug.WriteLine(ex.ToString());
			}

			aboutFreeQAns = Utility.ToStr( reserveTable.Rows[0]["RESERVE_S_FREE_ANSWER3"] );
			if( !aboutFreeQAns.Equals("") )
			{
				lblFreeQuestionThird.Text = aboutFreeQ;
				lblAnswerThird.Text = HttpUtility.HtmlEncode(aboutFreeQAns);
				pnlFreeQuestionThird.Visible = true;
			}
			else
				pnlFreeQuestionThird.Visible = false;

			
			// Fourth question, same pattern.
			aboutFreeQ = "";
			try
			{
				aboutFreeQ = Utility.ToStr( basicTable.Rows[0]["S_FREE_QUESTION4"] );
			}
			catch(Exception ex)
			{
				System.Diagnostics.Debug.WriteLine(ex.ToString());
			}

			aboutFreeQAns = Utility.ToStr( reserveTable.Rows[0]["RESERVE_S_FREE_ANSWER4"] );
			if( !aboutFreeQAns.Equals("") )
			{
				lblFreeQuestionForth.Text = aboutFreeQ;
				lblAnswerForth.Text = HttpUtility.HtmlEncode(aboutFreeQAns);
				pnlFreeQuestionForth.Visible = true;
			}
			else
				pnlFreeQuestionForth.Visible = false;
			
			// Fifth question, same pattern.
			aboutFreeQ = "";
			try
			{
				aboutFreeQ = Utility.ToStr( basicTable.Rows[0]["S_FREE_QUESTION5"] );
			}
			catch(Exception ex)
			{
				System.Diagnostics.Debug.WriteLine(ex.ToString());
			}
			
			aboutFreeQAns = Utility.ToStr( reserveTable.Rows[0]["RESERVE_S_FREE_ANSWER5"] );
			if( !aboutFreeQAns.Equals("") )
			{
				lblFreeQuestionFifth.Text = aboutFreeQ;
				lblAnswerFifth.Text = HttpUtility.HtmlEncode(aboutFreeQAns);
				pnlFreeQuestionFifth.Visible = true;
			}
			else
				pnlFreeQuestionFifth.Visible = false;

			// The total covers the plan charges, special-day differences and type "0" options over
			// all dates; for example, 24500 renders as "24,500 円".
			lblTotalPrice.Text = totalprice.ToString("#,##0") + " 円";

		}
		
		/// <summary>
		/// 会員情報表示
		/// </summary>
		public void SetMemberInfo(DataTable reserveTable)
		{
			//お客様情報
			lblName.Text	  	= HttpUtility.HtmlEncode(Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_LASTNAME"]) + " " + Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_FIRSTNAME"]));
			// Family and given names are joined with one space, and the result is HTML-encoded as
			// a whole.
			lblNamePron.Text	= HttpUtility.HtmlEncode(Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_LASTNAME_PRON"]) + " " + Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_FIRSTNAME_PRON"]));
			lblTel.Text	    	= HttpUtility.HtmlEncode(Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_TEL"]));
			lblZipCode.Text  	= HttpUtility.HtmlEncode(Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_ZIP_CODE"]));
			// The four address parts are concatenated with no separator between them.
			lblAddress.Text  	= HttpUtility.HtmlEncode(Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_ADDRESS1"]) + Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_ADDRESS2"]) + Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_ADDRESS3"]) + Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_ADDRESS4"]));
			// The suffix is added after encoding, so it is emitted as literal text.
			lblAge.Text      	= HttpUtility.HtmlEncode(Utility.ToStr(reserveTable.Rows[0]["RESERVE_N_AGE"])) + "才";
			// Only "2" maps to the female label. Any other value, including empty, shows the male
			// label.
			if(Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_SEX"]).Equals("2"))
				lblSex.Text      = "女";
			else
				lblSex.Text      = "男";
			lblJob.Text     	= HttpUtility.HtmlEncode(Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_JOB_NAME"]));
			lblEmail.Text    	= HttpUtility.HtmlEncode(Utility.ToStr(reserveTable.Rows[0]["RESERVE_S_EMAIL"]));
		}
		
		/// <summary>
		/// 施設情報表示
		/// </summary>
		private void	SetFacilityInfo(DataTable facilityTable)
		{
			// Reads only the first facility row. These values are assigned without HTML encoding.
			lblFacilityName.Text = Utility.ToStr( facilityTable.Rows[0]["S_FACILITY_NAME"] );
			//宿泊税
			if( facilityTable.Rows[0]["B_HOTEL_TAX"].ToString().Equals("1") )
				lblHtlTaxText.Visible=true;
			else
				lblHtlTaxText.Visible=false;

			//入湯税
			if( facilityTable.Rows[0]["B_ONSEN_TAX"].ToString().Equals("1") )
				lblOsnTaxText.Visible=true;
			else
				lblOsnTaxText.Visible=false;

			// The facility phone number, address parts, access text and parking text are shown as
			// stored.
			lblFacilityTel.Text = Utility.ToStr( facilityTable.Rows[0]["S_TEL"] );
			// Like the guest address, the four facility address parts are joined with no
			// separator.
			lblFacilityAddress.Text = Utility.ToStr( facilityTable.Rows[0]["S_ADDRESS1"] ) 
				+ Utility.ToStr( facilityTable.Rows[0]["S_ADDRESS2"] )
				+ Utility.ToStr( facilityTable.Rows[0]["S_ADDRESS3"] )
				+ Utility.ToStr( facilityTable.Rows[0]["S_ADDRESS4"] );
			lblFacilityTraffic.Text = Utility.ToStr( facilityTable.Rows[0]["S_ACCESS_TEXT"] );
			lblFacilityParking.Text = Utility.ToStr( facilityTable.Rows[0]["S_PARKING"] );

			string strAttention = Utility.ToStr( facilityTable.Rows[0]["S_ATTENTION"] );

			// An empty attention text hides the whole attention panel. Otherwise both the panel
			// and its label are made visible.
			if( strAttention.Equals("") )
				pnlAttention.Visible = false;
			else
			{
				pnlAttention.Visible = true;
				lblAttention.Visible = true;
				lblAttention.Text = strAttention;
			}

			string strService;
			// pnlService is only ever made visible here, when service text exists. With empty text
			// it keeps its markup visibility.
			if(facilityTable.Rows.Count > 0)
			{
				strService = Utility.ToStr(facilityTable.Rows[0]["S_SERVICE_TEXT"]);
				if(!strService.Equals(""))
				{
					pnlService.Visible = true;
					lblService.Text = strService;
				}
			}

			// Looks up Happy rows for this facility. Each row contributes its non-empty name,
			// detail and attention texts, each followed by "<BR>".
			Happy happy		= new Happy();
			DataTable hTable= happy.GetListByDateFacility(int.Parse(facilityid) );

			// With no rows the special panel is hidden. With rows only the label text is set, so a
			// panel already hidden by SetLodgInfo's plan category stays hidden.
			if(hTable.Rows.Count > 0)
			{
				System.Text.StringBuilder  resultStr = new System.Text.StringBuilder("");
				foreach( DataRow dr in hTable.Rows)
				{
					string hname = Utility.ToStr( dr["S_HAPPY_PRICE_NAME"] );
					if(!hname.Equals(""))
						resultStr.Append(hname).Append("<BR>");

					string hdetail = Utility.ToStr( dr["S_HAPPY_PRICE_DETAIL"]);
					if(!hdetail.Equals(""))
						resultStr.Append(hdetail).Append("<BR>");

					string hattention = Utility.ToStr( dr["S_HAPPY_PRICE_ATTENTION"]);
					if(!hattention.Equals(""))
						resultStr.Append(hattention).Append("<BR>");

				}
				lblSpecialDetail.Text = resultStr.ToString();
			}
			else
			{
				pnlSpecial.Visible = false;
			}

		}

		/// <summary>
		/// Handles each dlOptionFirst item. Header, footer and separator items are skipped by the
		/// item-type check.
		/// </summary>
		private void OutDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			if(e.Item.ItemType == ListItemType.AlternatingItem || 
				e.Item.ItemType == ListItemType.Item)
			{
				DataRowView drv = (DataRowView) e.Item.DataItem;
				// Casts back the per-date option table that SetLodgInfo stored in "indata".
				DataTable dt  = (DataTable) drv["indata"];
				// A date with no options hides the item's pnlOptionDetail, if the template has
				// one.
				if(dt.Rows.Count==0)
				{
					System.Web.UI.WebControls.Panel pnlOptDet = (System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlOptionDetail");
					if(pnlOptDet != null)
						pnlOptDet.Visible = false;

				}
				else
				{
					System.Web.UI.WebControls.Repeater rpOption=null;
					// Only an item whose ClientID begins with "dlOption" gets its nested
					// rpOptionSecond bound. Substring(0,8) would throw for a ClientID shorter than
					// eight characters.
					if("dlOption".Equals( e.Item.ClientID.Substring(0,8)))
						rpOption = (System.Web.UI.WebControls.Repeater) e.Item.FindControl("rpOptionSecond");
					if(rpOption!=null)
					{
						rpOption.DataSource		= (DataTable) drv["indata"];
						// The handler is attached before DataBind so that it runs for the nested
						// repeater's items.
						rpOption.ItemDataBound += new RepeaterItemEventHandler(this.InDataBoundRepeater);
						rpOption.DataBind();
					}

				}

			}
		}

		/// <summary>
		/// Adjusts each nested option item from the flag columns computed in SetLodgInfo. The casts
		/// work because those columns were created without a type, which makes them strings.
		/// </summary>
		private void InDataBoundRepeater(object sender, System.Web.UI.WebControls.RepeaterItemEventArgs e)
		{
			System.Diagnostics.Debug.WriteLine( e.Item.ClientID);
			if(e.Item.ItemType == ListItemType.AlternatingItem || 
				e.Item.ItemType == ListItemType.Item)
			{
				DataRowView drv = (DataRowView) e.Item.DataItem;
				string optionId		= (string)drv["N_OPTION_ID"];
				string bCountFlag	= (string)drv["B_COUNT_FLAG"];
				string strNesQue	= (string)drv["S_NES_QUESTION_TITLE"];
				string bNesQuestion = (string)drv["B_NES_QUESTION_FLAG"];
				string bOthQuestion	= (string)drv["B_OTH_QUESTION_FLAG"];
				string bOptionTime	= (string)drv["B_OPTION_TIME"];
				string	priceUnit	= (string)drv["S_PRICE_UNIT"];

				DataTable dt  = new DataTable();
				
				System.Web.UI.WebControls.Label lblOptionUnit = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblOptionUnit");
				System.Web.UI.WebControls.Label lblUnitOS = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitOS");
				System.Web.UI.WebControls.Label lblUnitNumValOS = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitNumValOS");
				// For count type "2", the option's own price unit replaces the default unit text
				// in whichever unit labels the template contains.
				if(bCountFlag.Equals("2"))
				{
					if(lblOptionUnit!=null)
						lblOptionUnit.Text = priceUnit;
					if(lblUnitOS!=null)
					{
						lblUnitOS.Text = priceUnit;
						lblUnitNumValOS.Text = priceUnit;
					}
				}

				// "0" means the guest gave no answer, so the question panel is hidden. Otherwise
				// the question title is written into its label.
				if(bNesQuestion.Equals("0"))
				{
					System.Web.UI.WebControls.Panel pnlNesQuestion = (System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlNesQuestion");
					if(pnlNesQuestion != null)
						pnlNesQuestion.Visible = false;
				}
				else
				{
					System.Web.UI.WebControls.Label lblNesQuestion = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblNesQuestion");
					if(lblNesQuestion!=null)
						lblNesQuestion.Text = strNesQue;
				}

				// Hides the time panel when no time answer was stored.
				if(bOptionTime.Equals("0"))
				{
					System.Web.UI.WebControls.Panel pnlOptionTime = (System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlOptionTime");
					if(pnlOptionTime != null)
						pnlOptionTime.Visible = false;
				}

				
				// Hides the other-question panel when no other answer was stored.
				if(bOthQuestion.Equals("0"))
				{
					System.Web.UI.WebControls.Panel pnlOtherQuestion = (System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlOtherQuestion");
					if(pnlOtherQuestion != null)
						pnlOtherQuestion.Visible = false;
				}
			}		
		}    

		/// <summary>
		/// Handles each item of the type "1" option repeater bound in SetLodgInfo, using the
		/// "Bd"-suffixed controls of its template.
		/// </summary>
		private void InDataBoundBirthRepeater(object sender, System.Web.UI.WebControls.RepeaterItemEventArgs e)
		{
			System.Diagnostics.Debug.WriteLine( e.Item.ClientID);
			if(e.Item.ItemType == ListItemType.AlternatingItem || 
				e.Item.ItemType == ListItemType.Item)
			{
				DataRowView drv = (DataRowView) e.Item.DataItem;
				string optionId		= (string)drv["N_OPTION_ID"];
				string bCountFlag	= (string)drv["B_COUNT_FLAG"];
				string strNesQue	= (string)drv["S_NES_QUESTION_TITLE"];
				string bNesQuestion = (string)drv["B_NES_QUESTION_FLAG"];
				string bOthQuestion	= (string)drv["B_OTH_QUESTION_FLAG"];
				string bOptionTime	= (string)drv["B_OPTION_TIME"];
				string	opdispPrice	= (string)drv["N_DISP_PRICE"];
				string	priceUnit	= (string)drv["S_PRICE_UNIT"];

				DataTable dt  = new DataTable();
				
				System.Web.UI.WebControls.Label lblUnitBd = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitBd");
				System.Web.UI.WebControls.Label lblUnitNumValBd = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitNumValBd");
				
				// Unit labels change only for count type "2", and only when lblUnitBd exists in
				// the item.
				if(bCountFlag.Equals("2") && lblUnitBd != null)
				{
					lblUnitBd.Text = priceUnit;
					lblUnitNumValBd.Text = priceUnit;
				}

				System.Web.UI.WebControls.Panel pnlOptionDispPriceBd = 
					(System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlOptionDispPriceBd");
				// N_DISP_PRICE holds the "#,##0"-formatted price, and a zero price formats as "0",
				// so zero-priced options hide their price panel.
				if("0".Equals(opdispPrice) && pnlOptionDispPriceBd != null)
					pnlOptionDispPriceBd.Visible = false;

				// As in InDataBoundRepeater, a "0" flag hides the question panel. Otherwise the
				// question title fills lblNesQuestionBd.
				if(bNesQuestion.Equals("0"))
				{
					System.Web.UI.WebControls.Panel pnlNesQuestionBd = 
						(System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlNesQuestionBd");
					if(pnlNesQuestionBd != null)
						pnlNesQuestionBd.Visible = false;
				}
				else
				{
					System.Web.UI.WebControls.Label lblNesQuestionBd = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblNesQuestionBd");
					if(lblNesQuestionBd != null)
						lblNesQuestionBd.Text = strNesQue;
				}

				// Hides the time panel when no time answer was stored.
				if(bOptionTime.Equals("0"))
				{
					System.Web.UI.WebControls.Panel pnlOptionTimeBd = 
						(System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlOptionTimeBd");
					if(pnlOptionTimeBd != null)
						pnlOptionTimeBd.Visible = false;
				}

				
				// Hides the other-question panel when no other answer was stored.
				if(bOthQuestion.Equals("0"))
				{
					System.Web.UI.WebControls.Panel pnlOtherQuestionBd = 
						(System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlOtherQuestionBd");
					if(pnlOtherQuestionBd != null)
						pnlOtherQuestionBd.Visible = false;
				}
			}		
		}    
	}
}
