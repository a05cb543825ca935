/*
 * Shows a read-only confirmation screen for a lodging reservation that an earlier reservation page
 * hands over through Server.Transfer, and passes the same data on to the completion page when the
 * user confirms. On the first request Page_Load takes the FormReserve from whichever earlier page
 * is the current handler. ExecBind then copies it into labels, builds DataTables for the nightly
 * price lines with their options and for the birthday options, sums a grand total, and writes the
 * whole FormReserve serialized into a hidden label. The item-bound handlers bind nested lists per
 * row and hide panels whose answers are empty. On postback btNext_Click rebuilds _arg from that
 * hidden text and transfers to ReserveComp.aspx, so the hidden text carries the reservation
 * between the two requests.
 */
using System;
using System.Data;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Log;
using Starts.Mitetor.Common.User;

namespace Starts.Mitetor.User.Common.Reserve
{
	/// <summary>
	/// ReserveConf の概要の説明です。
	/// </summary>
	public class ReserveConf : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblFacilityName;
		protected System.Web.UI.WebControls.Label lblCheckinDate;
		protected System.Web.UI.WebControls.Label lblMemNum;
		protected System.Web.UI.WebControls.Label lblWomenNum;
		protected System.Web.UI.WebControls.Label lblChildNum;
		protected System.Web.UI.WebControls.Label lblRoomNum;
		protected System.Web.UI.WebControls.Label lblLodgingNum;
		protected System.Web.UI.WebControls.Label lblLodgingNumTotal;
		protected System.Web.UI.WebControls.Repeater rpMoneyFirst;
		protected System.Web.UI.WebControls.Label lblTotalMoney;
		protected System.Web.UI.WebControls.Label lblCheckinTime;
		protected System.Web.UI.WebControls.DataList dlBirthdayFirst;
		protected System.Web.UI.WebControls.Label lblTrafic;
		protected System.Web.UI.WebControls.Repeater rpFreeQuestion;
		protected System.Web.UI.WebControls.Label lblService;
		protected System.Web.UI.WebControls.Panel pnlService;
		protected System.Web.UI.WebControls.Panel pnlSpecial;
		protected System.Web.UI.WebControls.Label lblSpecialDetail;
		protected System.Web.UI.WebControls.DataList dlOptionFirst;
		protected System.Web.UI.WebControls.Repeater rpBirthFirst;
		protected System.Web.UI.WebControls.Label lblName;
		protected System.Web.UI.WebControls.Label lblNamePron;
		protected System.Web.UI.WebControls.Label lblTelFirst;
		protected System.Web.UI.WebControls.Label lblZipCodeFirst;
		protected System.Web.UI.WebControls.Label lblAddressFirst;
		protected System.Web.UI.WebControls.Label lblAddressSecond;
		protected System.Web.UI.WebControls.Label lblAddressThird;
		protected System.Web.UI.WebControls.Label lblAddressForth;
		protected System.Web.UI.WebControls.Label lblAge;
		protected System.Web.UI.WebControls.Label lblSex;
		protected System.Web.UI.WebControls.Label lblJob;
		protected System.Web.UI.WebControls.Label lblEmail;
		protected System.Web.UI.WebControls.Label lblAttention;
		protected System.Web.UI.WebControls.Button btNext;
		protected System.Web.UI.WebControls.Panel pnlBirthday;
		/// <summary>
		/// Although it is a Label, it carries the serialized FormReserve: ExecBind writes it on the
		/// first request and btNext_Click reads it back on postback, so its Text must survive the
		/// round trip.
		/// </summary>
		protected System.Web.UI.WebControls.Label hdnFormReserve;
		protected System.Web.UI.WebControls.Panel pnAttention;
		protected System.Web.UI.WebControls.Label lblOsnTaxText;
		protected System.Web.UI.WebControls.Label lblHtlTaxText;

		/// <summary>
		/// Results of GetReserveState, chosen by how many reservations the same member already has
		/// on the check-in date; ExecBind switches on them to build the confirmation dialog
		/// attached to btNext.
		/// </summary>
		private const string R_STATE_ONCE = "Once";
		private const string R_STATE_SCOND = "Scond";
		private const string R_STATE_THIRD = "Third";

		/// <summary>
		/// Values compared with the plan's S_PLAN_CATEGORY column; the category decides where each
		/// night's base and display prices come from and whether the special-day panel and
		/// surcharge apply. No constant exists for "2", so such a plan falls to the switch's
		/// default.
		/// </summary>
		private const string PLN_CATEGORY_COMMON = "0";
		private const string PLN_CATEGORY_MESHI = "1";
		private const string PLN_CATEGORY_ROOMINC = "3";
		private const string PLN_CATEGORY_GET = "4";
		private const string PLN_CATEGORY_STOCK = "5";
	
		/// <summary>
		/// Reservation being confirmed; replaced on the first request with the earlier page's
		/// instance and on postback with the deserialized copy, and read by ExecBind and
		/// GetReserveState.
		/// </summary>
		public FormReserve _arg = new FormReserve();

		#region Webフォーム デザイナで生成されたコード
		/// <summary>
		/// InitializeComponent attaches Page_Load, the button click and the item-bound handlers, so
		/// it must run before the page reaches its Load stage.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: このコールは、ASP.NET Web フォーム デザイナで必要とされます。
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		///		デザイナ サポートに必要なメソッドです。このメソッドの内容を
		///		コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
			this.rpMoneyFirst.ItemDataBound += new RepeaterItemEventHandler(OutDataBoundRepeater);
			this.dlBirthdayFirst.ItemDataBound += new DataListItemEventHandler(InDataBoundBirth);
			this.dlOptionFirst.ItemDataBound += new DataListItemEventHandler(OutDataBound);
			this.rpBirthFirst.ItemDataBound += new RepeaterItemEventHandler(InDataBoundBirthRepeater);
			this.btNext.Click += new System.EventHandler(this.btNext_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		/// <summary>
		/// Runs on every request, but only a non-postback request binds data; on postback the click
		/// handler does the work.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			// A visitor without this session value is redirected away, and Response.Redirect ends
			// the response here, so nothing below runs for such a request.
			if(Session["SSHEADKIND"] == null){
				Response.Redirect("http://www.travel-portal.example/");
			}
			
			//クロスsubmit対策
			if (!IsPostBack)
			{
				// After Server.Transfer, Context.Handler is still the page that transferred, so
				// its public _arg holds the data entered on the earlier screens; any other handler
				// means the URL was opened directly, which ends on the error page.
				if(this.Context.Handler is ReserveThird)
				{
					this._arg = ((ReserveThird)this.Context.Handler)._arg;			
					this._arg.Dump();
					ExecBind();
				}
				else if(this.Context.Handler is ReserveScond)
				{
					this._arg = ((ReserveScond)this.Context.Handler)._arg;			
					this._arg.Dump();
					ExecBind();
				}
				else if(this.Context.Handler is ReserveFirst)
				{
					this._arg = ((ReserveFirst)this.Context.Handler)._arg;			
					this._arg.Dump();
					ExecBind();
				}
				else
				{
					//直接予約確認（← SCR-3）へのURLでブラウジングされた場合はエラーとする
					Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}
			}

			//共通ログ書き込み
			UILog uiLog = new Starts.Mitetor.Log.UILog();
			// Logged on every request, first load or postback, after the branch above.
			uiLog.Write(LogType.INFO, 
				System.Web.HttpContext.Current.Request.Path,
				"Response.Cookies=" + Session["SSREFCOOKIEID"]);
		}

		/// <summary>
		/// 相対パス補正メソッド
		/// 共通リンクは本来Webサーバに依存しないので、
		/// pure-aspnet.configの相対パスを絶対パスに変換する必要がある。
		/// </summary>
		private void SetComLink()
		{
		}

		/// <summary>
		/// Repeaterコントロールバインドメソッド
		/// </summary>
		private void ExecBind()
		{
			/***** SCR-11 *****/
			lblFacilityName.Text = _arg.formbase.S_FACILITY_NAME;
			//判定料金表示追加対応 start
			Facility facility = new Facility();
			// Rows[0] throws when GetDetail returns no row for the facility ID. A value of "1" in
			// each tax column shows the matching tax note label; anything else hides it.
			DataTable dtFacility = facility.GetDetail(int.Parse(_arg.formbase.N_FACILITY_ID));
			if(dtFacility.Rows[0]["B_HOTEL_TAX"].ToString().Equals("1"))
			{
				lblHtlTaxText.Visible = true;
			}else
			{
				lblHtlTaxText.Visible = false;
			}

			if(dtFacility.Rows[0]["B_ONSEN_TAX"].ToString().Equals("1"))
			{
				lblOsnTaxText.Visible = true;
			}else
			{
				lblOsnTaxText.Visible = false;
			}
			//判定料金表示追加対応 end

			

			//*****MODIFY 20051220 *****
			//宿泊日
			DateTime pckInDate;
			// The reserve date comes either as an 8-character digit string, split into 4-digit
			// year, 2-digit month and 2-digit day, or in any form DateTime.Parse accepts;
			// GetReserveState applies the same rule.
			if(_arg.formbase.D_RESERVE_DATE.Length == 8)
			{
				string strCheckInDate = _arg.formbase.D_RESERVE_DATE;
				pckInDate = new DateTime(int.Parse(strCheckInDate.Substring(0,4)),
										 int.Parse(strCheckInDate.Substring(4,2)),
										 int.Parse(strCheckInDate.Substring(6,2)));	
			}
			else
			{
				pckInDate = DateTime.Parse (_arg.formbase.D_RESERVE_DATE);
			}
			// The text has no zero padding (year 年 month 月 day 日), and this label text is then
			// passed to Utility.getWeekDayName, whose result is appended to the same label.
			lblCheckinDate.Text = pckInDate.Year.ToString() + "年" + pckInDate.Month.ToString() + "月" + pckInDate.Day.ToString() + "日" ;


			//宿泊日 追加20050927
			lblCheckinDate.Text = lblCheckinDate.Text + Utility.getWeekDayName(lblCheckinDate.Text);


			//男性人数
			lblMemNum.Text = _arg.formsupplement.N_MEN_NUM;
			//女性人数
			lblWomenNum.Text = _arg.formsupplement.N_WOMEN_NUM;
			//添い寝有無
			lblChildNum.Text = "添い寝";
			// Only "0" shows なし; any other value, including an empty one, shows あり.
			if ("0".Equals(_arg.formsupplement.B_CHILD_FLAG))
			{
				lblChildNum.Text = lblChildNum.Text + "なし";
			}
			else
			{
				lblChildNum.Text = lblChildNum.Text + "あり";
			}

			//部屋数
			lblRoomNum.Text = _arg.formbase.N_ROOM_NUM;
			//連泊数
			lblLodgingNum.Text = _arg.formbase.N_STAY_COUNT;

			// Adds one to the stay count, so a stay count of "2" shows 3 in lblLodgingNumTotal; a
			// non-numeric count throws FormatException and stops the whole bind.
			int intBreaings = int.Parse(_arg.formbase.N_STAY_COUNT)+1;
			lblLodgingNumTotal.Text = intBreaings.ToString();

			//チェックイン時間
			lblCheckinTime.Text = _arg.formsupplement.S_CHECKIN_TIME;

			//交通手段
			lblTrafic.Text = _arg.formsupplement.S_TRAFFIC_NAME;
			
			//フリー質問項目 Repeater
			DataTable questionTable = new DataTable();
			// One row per free question, bound to rpFreeQuestion in the order of questionList.
			questionTable.Columns.Add(new DataColumn("N_QUESTION_ID", typeof(int)));
			questionTable.Columns.Add(new DataColumn("S_QUESTION_NAME", typeof(string)));
			questionTable.Columns.Add(new DataColumn("S_ANSWER_NAME", typeof(string)));

			for(int i=0; i<this._arg.questionList.Count; i++)
			{
				FormQuestion question = this._arg.getQuestion(i);
				DataRow dr = questionTable.NewRow();
				// N_QUESTION_ID must parse as an integer or the bind fails.
				dr["N_QUESTION_ID"] = int.Parse(question.N_QUESTION_ID);
				dr["S_QUESTION_NAME"] = question.S_QUESTION_NAME;
				dr["S_ANSWER_NAME"] = question.S_ANSWER_NAME;
				questionTable.Rows.Add(dr);
			}

			rpFreeQuestion.DataSource = questionTable;
			rpFreeQuestion.DataBind();

			//その他特記事項
			if ("".Equals(_arg.formsupplement.S_SERVICE_TEXT))
			{
				// Only an exactly empty string hides the panel; the label text is still assigned
				// either way.
				pnlService.Visible = false;
			}
			lblService.Text = _arg.formsupplement.S_SERVICE_TEXT;

			//特別日
			if ("".Equals(_arg.formsupplement.S_SEASON_TEXT))
			{
				// Plan categories 3, 4 and 5 hide this panel again inside the price loop below,
				// whatever the season text is.
				pnlSpecial.Visible = false;
			}
			lblSpecialDetail.Text = _arg.formsupplement.S_SEASON_TEXT;

			//代表者氏名
			lblName.Text = _arg.formmember.S_LASTNAME + "　" + _arg.formmember.S_FIRSTNAME;
			//代表者氏名
			lblNamePron.Text = _arg.formmember.S_LASTNAME_PRON + "　" + _arg.formmember.S_FIRSTNAME_PRON;
			//電話番号
			lblTelFirst.Text = _arg.formmember.S_TEL1 + "-" + _arg.formmember.S_TEL2 + "-" + _arg.formmember.S_TEL3;
			//郵便番号
			lblZipCodeFirst.Text = _arg.formmember.S_ZIP_CODE1 + "-" + _arg.formmember.S_ZIP_CODE2;
			//住所
			lblAddressFirst.Text = _arg.formmember.S_ADDRESS1;
			lblAddressSecond.Text = _arg.formmember.S_ADDRESS2;
			lblAddressThird.Text = _arg.formmember.S_ADDRESS3;
			lblAddressForth.Text = _arg.formmember.S_ADDRESS4;

			//年齢
			lblAge.Text = _arg.formmember.N_AGE;
			//性別
			if ("1".Equals(_arg.formmember.B_SEX))
			{
				// Any B_SEX other than "1" is shown as 女.
				lblSex.Text = "男";
			}
			else
			{
				lblSex.Text = "女";
			}
			//職業
			lblJob.Text = _arg.formmember.S_JOB_NAME;
			//メールアドレス
			lblEmail.Text = _arg.formmember.S_EMAIL;

			//施設注意事項
			Facility facilityDetail = new Facility();
			// The same facility detail is fetched a second time for the attention text; an empty
			// text hides its panel.
			DataTable dtFacilityDetail = facilityDetail.GetDetail(int.Parse(_arg.formbase.N_FACILITY_ID));
			DataRow facilityRow = dtFacilityDetail.Rows[0];
			this.lblAttention.Text = Utility.ToStr(facilityRow["S_ATTENTION"]);
			if ("".Equals(lblAttention.Text))
			{
				this.pnAttention.Visible = false;
			}
			//end

			//***** END MODIFY *****

			// 08．直接予約入力（← SCR-13）の説明

			string messageStr = "";
			string facilityName = "" ;
			string planName = "" ;
			// GetReserveState counts the member's reservations on the check-in date and, when
			// there is at least one, returns the facility and plan of the last one for the
			// message.
			switch (GetReserveState(_arg, out facilityName, out planName))
			{
				case R_STATE_ONCE:
					messageStr = messageStr + "宿泊日:" +lblCheckinDate.Text;
				// Names pass through JavaScriptStringEncode because the message is embedded in a
				// single-quoted JavaScript string in the onclick attribute; the doubled backslash
				// writes a literal \n that JavaScript reads as a line break.
				messageStr = messageStr + "\\n施設名:" +HttpUtility.JavaScriptStringEncode(_arg.formbase.S_FACILITY_NAME);
				messageStr = messageStr + "\\nプラン名:" +HttpUtility.JavaScriptStringEncode(_arg.formbase.S_PLAN_NAME);
				messageStr = messageStr + "\\n名前:" +HttpUtility.JavaScriptStringEncode(lblName.Text);
				messageStr = messageStr + "\\n電話番号:" +HttpUtility.JavaScriptStringEncode(lblTelFirst.Text);
				messageStr += "\\n\\nで間違いはないですか？";
					// The onclick returns ShowMsg's result, so a false result from the client-side
					// dialog stops the button's postback.
					btNext.Attributes["onclick"]= "return ShowMsg('"+messageStr+"','confirm')";
					break;
				case R_STATE_SCOND:
					messageStr = messageStr + HttpUtility.JavaScriptStringEncode(lblName.Text) + "　さんは既に";
					messageStr = messageStr + "\\n・チェックイン日:" +lblCheckinDate.Text;
					messageStr = messageStr + "\\n・施設名:" +HttpUtility.JavaScriptStringEncode(facilityName);
					messageStr = messageStr + "\\n・プラン名:" +HttpUtility.JavaScriptStringEncode(planName);
					messageStr += "\\n に予約されています。";
					messageStr += "\\n\\nお一人様、同日、2件まで予約することは可能ですが、";
					messageStr += "\\nこのまま予約を確定してよろしいでしょうか？";
					// One existing reservation on the same day asks for confirmation in 'confirm'
					// mode, naming the facility and plan of that reservation.
					btNext.Attributes["onclick"]= "return ShowMsg('"+messageStr+"','confirm')";
					break;
				default:
					messageStr = messageStr + HttpUtility.JavaScriptStringEncode(lblName.Text) + "　さんは既に";
					messageStr = messageStr + "\\n・チェックイン日:" +lblCheckinDate.Text;
					messageStr = messageStr + "\\n・施設名:" +HttpUtility.JavaScriptStringEncode(facilityName);
					messageStr = messageStr + "\\n・プラン名:" +HttpUtility.JavaScriptStringEncode(planName);
					messageStr += "\\n に予約されています。";
					messageStr += "\\n\\nお一人様、同日、3件は予約することはできません";
					// Two or more existing reservations use 'alert' mode with a message that a
					// third cannot be made.
					btNext.Attributes["onclick"]= "return ShowMsg('"+messageStr+"','alert')";
					break;
			}
			
			/*-----------------------料金及びプラン内容-------------------------------------------------------------------------*/
			int intRepeatNum = _arg.reserveOptionList.Count;

			// Running values shared by the loops below: intBonusCount and intBonusDispCount hold
			// the current night's base and display price, intSpeicalDayCount holds the night's
			// special-day price and is later reused for each option's unit price, and
			// intMoneyTotal accumulates the total shown in lblTotalMoney.
			int intBonusCount = 0;
			int intBonusDispCount = 0;
			int intSpeicalDayCount = 0;
			int intMoneyTotal = 0;
			// intPlanPrice is the number of guests, men plus women, and multiplies each night's
			// price; 2 men and 1 woman give 3.
			int intPlanPrice = int.Parse(_arg.formsupplement.N_MEN_NUM) + int.Parse(_arg.formsupplement.N_WOMEN_NUM);
			int inOption_repeatNum = 0;
			int intOptionNum = 0;

			//tableを作る
			DataTable dtExec = new DataTable();
			// One row per entry in reserveOptionList, each carrying its own option table in the
			// indata column for the nested lists.
			dtExec.Columns.Add(new DataColumn("S_CHECKIN_DAY", typeof(string)));
			dtExec.Columns.Add(new DataColumn("S_PLAN_NAME", typeof(string)));
			dtExec.Columns.Add(new DataColumn("N_PLAN_BASE_NUM", typeof(string)));
			dtExec.Columns.Add(new DataColumn("N_PLAN_DISP_NUM", typeof(string)));
			dtExec.Columns.Add(new DataColumn("N_UNIT_NUM", typeof(string)));
			dtExec.Columns.Add(new DataColumn("N_SPECIALDAY_PRICE", typeof(string)));
			dtExec.Columns.Add(new DataColumn("indata", typeof(DataTable)));

			DataTable dtIndata = null;

			for ( int i=0; i<intRepeatNum;i++)
			{
				FormReserveOption option = _arg.getReserveOption(i);

				DataRow dr = dtExec.NewRow();
				//RST
				DateTime reserveDate = DateTime.Parse(option.D_CHECKIN_DATE);
				// Each row shows only month and day, as M月D日.
				dr["S_CHECKIN_DAY"] = reserveDate.Month.ToString()+ "月" + reserveDate.Day.ToString() + "日";
				dr["S_PLAN_NAME"] = _arg.formbase.S_PLAN_NAME;

				//*****MODIFY 20051208 *****
				int intPlanID = Utility.ToInt(_arg.formbase.N_PLAN_ID);
				Plan plan = new Plan();
				// The plan is looked up again on every iteration, although the plan ID is the same
				// for every night.
				DataTable dtPlanView = plan.GetDetail(intPlanID);
				// The display price starts from the form value each night; only the stock category
				// replaces it.
				intBonusDispCount = int.Parse(_arg.formbase.N_PLAN_DISP_PRICE);
				
				string planCategory = Utility.ToStr(dtPlanView.Rows[0]["S_PLAN_CATEGORY"]);
				//*****MODIFY 20051226 *****
				switch (planCategory)
				{
					// Common, room-included and get categories take the base price from the plan
					// record; meal and stock categories start from the form's base price. An
					// unmatched category leaves intBonusCount as it was on the previous night, or
					// 0 on the first.
					case PLN_CATEGORY_COMMON:
						intBonusCount = Utility.ToInt(dtPlanView.Rows[0]["N_BASE_PRICE"]);
						break;
					case PLN_CATEGORY_MESHI:
						intBonusCount = int.Parse(_arg.formbase.N_PLAN_BASE_PRICE);
						break;
					case PLN_CATEGORY_ROOMINC:
						intBonusCount = Utility.ToInt(dtPlanView.Rows[0]["N_BASE_PRICE"]);
						// Room-included, get and stock plans hide the special-day panel regardless
						// of the season text.
						pnlSpecial.Visible = false;
						break;
					case PLN_CATEGORY_GET:
						intBonusCount = Utility.ToInt(dtPlanView.Rows[0]["N_BASE_PRICE"]);
						pnlSpecial.Visible = false;
						break;
					case PLN_CATEGORY_STOCK:
						intBonusCount = int.Parse(_arg.formbase.N_PLAN_BASE_PRICE);
						Stock stock = new Stock();
						// Only the first stock price row for the plan and date is used; with no
						// rows, the form's base and display prices stay in effect.
						DataTable dt = stock.GetPlanStockPrice(intPlanID, reserveDate);
						foreach (DataRow dr1 in dt.Rows)
						{
							intBonusCount = int.Parse(dr1["PLAN_STOCK_N_BASE_PRICE"].ToString());
							intBonusDispCount = int.Parse(dr1["PLAN_STOCK_N_DISP_PRICE"].ToString());
							break;
						}
						pnlSpecial.Visible = false;
						break;
					default:
						break;
				}
				//プラン別処理　終わり
				//***** END MODIFY *****

				if ("".Equals(option.N_SPECIAL_DISP_PRICE))
				{
					// An empty special display price counts as zero.
					intSpeicalDayCount = 0;
				}
				else
				{
					intSpeicalDayCount =int.Parse(option.N_SPECIAL_DISP_PRICE);
				}

				dr["N_PLAN_BASE_NUM"] =string.Format("{0:#,##0}",intBonusCount);
				dr["N_PLAN_DISP_NUM"] =string.Format("{0:#,##0}",intBonusDispCount);
				dr["N_UNIT_NUM"] = string.Format("{0:#,##0}",intPlanPrice);
				//*****MODIFY 20051227 *****
				if ((intSpeicalDayCount != 0)&&(planCategory != PLN_CATEGORY_STOCK))
				{
					// A special-day surcharge line appears only when the price is nonzero and the
					// plan is not stock-priced; in every other case the price is forced to 0 so it
					// adds nothing to the total.
					dr["N_SPECIALDAY_PRICE"] ="＋特別日料金" + String.Format("{0:#,##0}",intSpeicalDayCount) + "円 ×" + string.Format("{0}",intPlanPrice) + "名";
				}
				else
				{
					intSpeicalDayCount = 0;
					dr["N_SPECIALDAY_PRICE"] = "";
				}

				// Adds (display price + special-day price) × guests for this night: with a display
				// price of 10,000, a special-day price of 2,000 and 3 guests the night adds
				// 36,000, and a second night with no surcharge adds 30,000.
				intMoneyTotal = intMoneyTotal + ((intBonusDispCount + intSpeicalDayCount) * intPlanPrice);
			

				//Inside
				//*****MODIFY 20051220 *****
				//dtIndataをスタティック生成に変更
				dtIndata = new DataTable();
				// A new option table is created for each night, because each night's row keeps a
				// reference to its own table in indata.
				dtIndata.Columns.Add(new DataColumn("N_OPTION_ID", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("S_OPTION_NAME", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("N_DISP_PRICE", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("B_COUNT_FLAG", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("B_OPTION_TIME", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("B_NES_QUESTION_FLAG", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("B_OTH_QUESTION_FLAG", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("N_OPTION_UNITNUM", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("S_PRICE_UNIT", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("S_NES_QUESTION_TITLE", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("S_NES_QUESTION_ANS", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("S_OPTION_TIME_TITLE", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("S_OPTION_TIME_ANS", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("S_OTH_QUESTION_ANS", typeof(string)));
				dtIndata.Columns.Add(new DataColumn("price_visible", typeof(bool)));

				//*****END MODIFY *****
				inOption_repeatNum = option.formOptionList.Count;

				for (int j=0; j<inOption_repeatNum; j++)
				{
					FormOption optionInsider = option.getOption(j);

					DataRow drInside = dtIndata.NewRow();
					//オプション回数
					drInside["N_OPTION_ID"] = optionInsider.N_OPTION_ID;
					//RST
					drInside["S_OPTION_NAME"] = optionInsider.S_OPTION_NAME;
					// The option's display price reuses intSpeicalDayCount after the night's line
					// has already been added; each option adds price × reserved count, e.g. 1,500
					// × 2 = 3,000.
					intSpeicalDayCount =int.Parse(optionInsider.N_DISP_PRICE);
					intOptionNum = int.Parse(optionInsider.N_RESERVE_NUM);
					// Formatted with #,##0, so 0 becomes "0" and 1500 becomes "1,500"; the
					// birthday handlers rely on the exact "0" form.
					drInside["N_DISP_PRICE"] = string.Format("{0:#,##0}",intSpeicalDayCount);
					drInside["N_OPTION_UNITNUM"] =string.Format("{0:#,##0}",intOptionNum);
					drInside["S_PRICE_UNIT"] =optionInsider.S_PRICE_UNIT;
					intMoneyTotal = intMoneyTotal + intSpeicalDayCount * intOptionNum;

					drInside["S_NES_QUESTION_TITLE"] = optionInsider.S_NES_QUESTION_TITLE;
					drInside["S_NES_QUESTION_ANS"] = optionInsider.S_NES_QUESTION_TEXT;

					drInside["S_OPTION_TIME_TITLE"] = optionInsider.S_OPTION_TIME_TITLE;
					drInside["S_OPTION_TIME_ANS"] = optionInsider.S_OPTION_TIME_TEXT;

					drInside["S_OTH_QUESTION_ANS"] = optionInsider.S_OTHER_QUESTION_TEXT;

					drInside["B_COUNT_FLAG"] = optionInsider.B_COUNT_FLAG;
					
					//*****MODIFY 20051102 *****
					if(optionInsider.B_PRERESERVE_FLAG.Equals("1"))
					{
						// Options with B_PRERESERVE_FLAG "1" hide their price through
						// price_visible, but their price is still counted in the total above.
						drInside["price_visible"] = false;

					}
					else
					{
						drInside["price_visible"] = true;
					}



					//設問補足情報
					if ("".Equals(optionInsider.S_NES_QUESTION_TEXT))
					{
						// These three flags record whether each free-text answer is non-empty; the
						// item-bound handlers hide the matching panel when a flag is "0".
						drInside["B_NES_QUESTION_FLAG"] = "0";
					}
					else
					{
						drInside["B_NES_QUESTION_FLAG"] = "1";
					}

					//オプション時間
					if ("".Equals(optionInsider.S_OPTION_TIME_TEXT))
					{
						drInside["B_OPTION_TIME"] = "0";
					}
					else
					{
						drInside["B_OPTION_TIME"] = "1";
					}
					//その他
					if ("".Equals(optionInsider.S_OTHER_QUESTION_TEXT))
					{
						drInside["B_OTH_QUESTION_FLAG"] = "0";
					}
					else
					{
						drInside["B_OTH_QUESTION_FLAG"] = "1";
					}
					dtIndata.Rows.Add(drInside);
				}

				//Insert
				dr["indata"] = dtIndata;
				dtExec.Rows.Add(dr);
			}

			// The same table feeds rpMoneyFirst and dlOptionFirst, whose item-bound handlers bind
			// each row's indata table to a nested list.
			rpMoneyFirst.DataSource = dtExec;
			rpMoneyFirst.DataBind();

			//オプションのバインド
			dlOptionFirst.DataSource = dtExec;
			// RepeatColumns equals the row count, so the DataList lays out every night in a single
			// row.
			dlOptionFirst.RepeatColumns = dtExec.Rows.Count;
			dlOptionFirst.DataBind();

			//バースデイのバインド
			/*-----------------------特典-------------------------------------------------------------------------*/
			//tableを作る
			dtExec = new DataTable();
			// The birthday table reuses the dtExec variable with the option columns but without
			// price_visible.
			dtExec.Columns.Add(new DataColumn("N_OPTION_ID", typeof(string)));
			dtExec.Columns.Add(new DataColumn("S_OPTION_NAME", typeof(string)));
			dtExec.Columns.Add(new DataColumn("N_DISP_PRICE", typeof(string)));
			dtExec.Columns.Add(new DataColumn("B_COUNT_FLAG", typeof(string)));
			dtExec.Columns.Add(new DataColumn("B_OPTION_TIME", typeof(string)));
			dtExec.Columns.Add(new DataColumn("B_NES_QUESTION_FLAG", typeof(string)));
			dtExec.Columns.Add(new DataColumn("B_OTH_QUESTION_FLAG", typeof(string)));
			dtExec.Columns.Add(new DataColumn("N_OPTION_UNITNUM", typeof(string)));
			dtExec.Columns.Add(new DataColumn("S_PRICE_UNIT", typeof(string)));
			dtExec.Columns.Add(new DataColumn("S_NES_QUESTION_TITLE", typeof(string)));
			dtExec.Columns.Add(new DataColumn("S_NES_QUESTION_ANS", typeof(string)));
			dtExec.Columns.Add(new DataColumn("S_OPTION_TIME_TITLE", typeof(string)));
			dtExec.Columns.Add(new DataColumn("S_OPTION_TIME_ANS", typeof(string)));
			dtExec.Columns.Add(new DataColumn("S_OTH_QUESTION_ANS", typeof(string)));

			intRepeatNum = _arg.birthdayOptionList.Count;

			for ( int i=0; i<intRepeatNum;i++)
			{
				// Each birthday option is added to the same grand total as price × reserved count,
				// reusing intSpeicalDayCount and intBonusCount as scratch values.
				FormOption option = _arg.getBridtdayOption(i);

				DataRow dr = dtExec.NewRow();

				//オプション回数
				dr["N_OPTION_ID"] = option.N_OPTION_ID;//RST


				dr["S_OPTION_NAME"] = option.S_OPTION_NAME;
				intSpeicalDayCount =int.Parse(option.N_DISP_PRICE);
				intBonusCount = int.Parse(option.N_RESERVE_NUM);
				dr["N_DISP_PRICE"] = string.Format("{0:#,##0}",intSpeicalDayCount);
				dr["N_OPTION_UNITNUM"] =string.Format("{0:#,##0}",intBonusCount);
				dr["S_PRICE_UNIT"] =option.S_PRICE_UNIT;
				intMoneyTotal = intMoneyTotal + intSpeicalDayCount * intBonusCount;
				dr["S_NES_QUESTION_TITLE"] = option.S_NES_QUESTION_TITLE;
				dr["S_NES_QUESTION_ANS"] = option.S_NES_QUESTION_TEXT;

				dr["S_OPTION_TIME_TITLE"] = option.S_OPTION_TIME_TITLE;
				dr["S_OPTION_TIME_ANS"] = option.S_OPTION_TIME_TEXT;

				dr["S_OTH_QUESTION_ANS"] = option.S_OTHER_QUESTION_TEXT;

				dr["B_COUNT_FLAG"] = option.B_COUNT_FLAG;
				
				//*****MODIFY 20051201 *****
				//設問補足情報
				if ("".Equals(option.S_NES_QUESTION_TEXT))
				{
					dr["B_NES_QUESTION_FLAG"] = "0";
				}
				else
				{
					dr["B_NES_QUESTION_FLAG"] = "1";
				}

				//オプション時間
				if ("".Equals(option.S_OPTION_TIME_TEXT))
				{
					dr["B_OPTION_TIME"] = "0";
				}
				else
				{
					dr["B_OPTION_TIME"] = "1";
				}

				//その他
				if ("".Equals(option.S_OTHER_QUESTION_TEXT))
				{
					dr["B_OTH_QUESTION_FLAG"] = "0";
				}
				else
				{
					dr["B_OTH_QUESTION_FLAG"] = "1";
				}

				//***** END MODIFY *****
				
				dtExec.Rows.Add(dr);
			}

			if (dtExec.Rows.Count == 0)
			{
				// With no birthday options the panel is hidden, but both birthday lists are still
				// bound to the empty table.
				pnlBirthday.Visible = false;
			}

			//Insert
			dlBirthdayFirst.DataSource = dtExec;
			// The birthday DataList also lays out all its items in a single row.
			dlBirthdayFirst.RepeatColumns = dtExec.Rows.Count;
			dlBirthdayFirst.DataBind();
			//
			rpBirthFirst.DataSource = dtExec;
			rpBirthFirst.DataBind();

			//合計金額
			lblTotalMoney.Text = String.Format("{0:#,##0}",intMoneyTotal);

			//hidden FormReserve
			FormReserveSerializer serializer = new FormReserveSerializer();
			// btNext_Click restores _arg from this text on postback, because ExecBind does not run
			// then.
			hdnFormReserve.Text = serializer.Serialize(_arg);
		}


		/// <summary>
		/// rpMoneyFirstのDataBindedイベント
		/// 特別日、料金リストのリピートを行う
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void OutDataBoundRepeater(object sender,RepeaterItemEventArgs e)
		{
			//----AlternatingItem対応  2/28
			if( (e.Item.ItemType == ListItemType.Item)
				||(e.Item.ItemType == ListItemType.AlternatingItem) )
			{
				//RepeaterItemに適用されたデータソースにアクセスする
				//DataList1はRepeaterItemでバインドの起きるたびにもとのテーブルのrowview分だけよばれる。
				DataRowView drv = (DataRowView)e.Item.DataItem;
				//一段下を持ってくる(結果を格納するデーターテーブル)可笑しい。
				DataTable subDataSource = (DataTable)drv["indata"];
				string specialDayPrice = (string)drv["N_SPECIALDAY_PRICE"];
				// FindControl returns null when the item template lacks a control, so the
				// special-day labels are hidden only when the title label exists and the text
				// equals "0円".
				Label lblSpecialDayPriceTitle = (Label)e.Item.FindControl("lblSpecialDayPriceTitle");
				Label lblSpecialDayPrice = (Label)e.Item.FindControl("lblSpecialDayPrice");

				//特別日料金が記入されていなかったら表示しない
				if("0円".Equals(specialDayPrice) && lblSpecialDayPriceTitle != null)
				{
					lblSpecialDayPriceTitle.Visible = false;
					lblSpecialDayPrice.Visible = false;
				}
				//取得件数0なら表示しない
				if (subDataSource.Rows.Count == 0)
				{
					// A night with no options hides its option-detail panel instead of binding an
					// empty list.
					Panel optionPanel = (Panel)e.Item.FindControl("pnlOptionDetail");
					if (optionPanel != null) 
						optionPanel.Visible = false;
				}
				else
				{
					//一段下のdatalistにアクセスする
					DataList subDataList = null;
					//ネストの関係
					if("rpMoney".Equals(e.Item.ClientID.Substring(0, 7)))
						subDataList = (DataList)e.Item.FindControl("dlMoneySecond");
					
					// The nested dlMoneySecond is searched for only when the item's client ID
					// starts with "rpMoney"; its rows then go through InDataBound.
					if (subDataList != null) 
					{
						//二段下のdatalistにデータソースをバインドする
						subDataList.DataSource = (DataTable)drv["indata"];
						// The handler is attached to the nested list found for this item before
						// its DataBind, so InDataBound runs for that list's rows.
						subDataList.ItemDataBound += new DataListItemEventHandler(InDataBound);
						subDataList.DataBind();						
					}
				}
			}
		}

		/// <summary>
		/// dlOptionFirstのDataBindedイベント
		/// dlOptionSecondのリピートを行う
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void OutDataBound(object sender,DataListItemEventArgs e)
		{
			//----AlternatingItem対応  2/28
			if( (e.Item.ItemType == ListItemType.Item)
				||(e.Item.ItemType == ListItemType.AlternatingItem) )
			{
				//RepeaterItemに適用されたデータソースにアクセスする
				//DataList1はRepeaterItemでバインドの起きるたびにもとのテーブルのrowview分だけよばれる。
				DataRowView drv = (DataRowView)e.Item.DataItem;
				//一段下を持ってくる(結果を格納するデーターテーブル)　可笑しい・・・でも動いてしまう
				DataTable subDataSource = (DataTable)drv["indata"];
				// Follows the same rules as OutDataBoundRepeater for dlOptionFirst, but the nested
				// control is the Repeater rpOptionSecond, found under the "dlOption" prefix and
				// bound with InDataBoundRepeater.
				string specialDayPrice = (string)drv["N_SPECIALDAY_PRICE"];
				
				//取得件数0なら表示しない
				if (subDataSource.Rows.Count == 0)
				{
					Panel optionPanel = (Panel)e.Item.FindControl("pnlOptionDetail");
					if (optionPanel != null) 
						optionPanel.Visible = false;
				}
				else
				{
					//一段下のdatalistにアクセスする
					Repeater subDataList = null;
					//ネストの関係
					if("dlOption".Equals(e.Item.ClientID.Substring(0, 8)))
						subDataList = (Repeater)e.Item.FindControl("rpOptionSecond");
					
					if (subDataList != null) 
					{
						//二段下のdatalistにデータソースをバインドする
						subDataList.DataSource = (DataTable)drv["indata"];
						subDataList.ItemDataBound += new RepeaterItemEventHandler(InDataBoundRepeater);
						subDataList.DataBind();						
					}
				}
			}
		}

		/// <summary>
		/// rpOptionSecondのDataBindedイベント
		/// バインド時の、結合親Repeaterが、rpMoney（金額）かdlOption(オプションか)で区別する
		/// 子の持つフラグ遷移は読取専用ラベルに「★必須」の表示/非表示
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void InDataBoundRepeater(object sender,RepeaterItemEventArgs e)
		{
			// Writes each item's client ID to the debug output for every item type, before the
			// item-type filter.
			System.Diagnostics.Debug.WriteLine(e.Item.ClientID);
			
			//----AlternatingItem対応  2/28
			if( (e.Item.ItemType == ListItemType.Item)
				||(e.Item.ItemType == ListItemType.AlternatingItem) )
			{
				//RepeaterItemに適用されたデータソースにアクセスする
				DataRowView drv = (DataRowView)e.Item.DataItem;
				//RepeaterItemに適用されたデータソースのフラグの取得
				string naipFlag = (string)drv["N_OPTION_ID"];
				// B_COUNT_FLAG "2" copies the option's price unit into the unit labels;
				// lblUnitNumValOS is set whenever lblUnitOS exists.
				string dpFlag = (string)drv["B_COUNT_FLAG"];
				//こちらは単品オプション用（サブオプションはインサイドでリピートを回しない）
				//さらににこの画面ではオプションの件数表示はしない。あくまで枠組み。
				string flag = (string)drv["S_NES_QUESTION_TITLE"];
				string qsFlag = (string)drv["B_NES_QUESTION_FLAG"];
				string othQFlag = (string)drv["B_OTH_QUESTION_FLAG"];
				string timeFlag = (string)drv["B_OPTION_TIME"];
				string priceUnit = (string)drv["S_PRICE_UNIT"];

				//一時的テーブルの取得
				DataTable wDT = new DataTable();

				Label lblOptionUnit = (Label)e.Item.FindControl("lblOptionUnit");
				Label lblUnitOS = (Label)e.Item.FindControl("lblUnitOS");
				Label lblUnitNumValOS = (Label)e.Item.FindControl("lblUnitNumValOS");


				//単数オプションにつき，ここでバインド
				if (dpFlag.Equals("2"))
				{
					if (lblOptionUnit != null) 
						lblOptionUnit.Text = priceUnit;
					//元のオプションの金額UNIT
					if (lblUnitOS != null)
					{
						lblUnitOS.Text = priceUnit;
						lblUnitNumValOS.Text = priceUnit;
					}
				}

				//sql時点では、ここの多数の子が親なの見つける事ができない
				if (qsFlag.Equals("0"))
				{
					//子の取得
					Panel pnlNesQuestion = (Panel)e.Item.FindControl("pnlNesQuestion");
					// A "0" flag means the answer text was empty in ExecBind, so the panel is
					// hidden; otherwise the question title is shown in lblNesQuestion.
					if (pnlNesQuestion != null) 
						pnlNesQuestion.Visible = false;
				}
				else
				{
					//子の取得
					Label lblNesQuestion = (Label)e.Item.FindControl("lblNesQuestion");
					if (lblNesQuestion != null) 
						lblNesQuestion.Text = flag;
				}

				//子の取得
				if (timeFlag.Equals("0"))
				{
					// The time and other-question panels are hidden on "0" and otherwise left as
					// the template renders them.
					Panel pnlOptionTime = (Panel)e.Item.FindControl("pnlOptionTime");
					if (pnlOptionTime != null) 
						pnlOptionTime.Visible = false;
				}

				//子の取得
				if (othQFlag.Equals("0"))
				{
					Panel pnlOtherQuestion = (Panel)e.Item.FindControl("pnlOtherQuestion");
					if (pnlOtherQuestion != null) 
						pnlOtherQuestion.Visible = false;
				}
			}
		}

		/// <summary>
		/// dlMoneySecondのDataBindedイベント
		/// バインド時の、結合親Repeaterが、rpMoney（金額）かdlOption(オプションか)で区別する
		/// 子の持つフラグ遷移は読取専用ラベルに「★必須」の表示/非表示
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void InDataBound(object sender,DataListItemEventArgs e)
		{
			// Applies the same per-row rules as InDataBoundRepeater to the DataList items of each
			// nested dlMoneySecond.
			System.Diagnostics.Debug.WriteLine(e.Item.ClientID);
			
			//----AlternatingItem対応  2/28
			if( (e.Item.ItemType == ListItemType.Item)
				||(e.Item.ItemType == ListItemType.AlternatingItem) )
			{
				//RepeaterItemに適用されたデータソースにアクセスする
				DataRowView drv = (DataRowView)e.Item.DataItem;
				//RepeaterItemに適用されたデータソースのフラグの取得
				string naipFlag = (string)drv["N_OPTION_ID"];
				string dpFlag = (string)drv["B_COUNT_FLAG"];
				//こちらは単品オプション用（サブオプションはインサイドでリピートを回しない）
				//さらににこの画面ではオプションの件数表示はしない。あくまで枠組み。
				string flag = (string)drv["S_NES_QUESTION_TITLE"];
				string qsFlag = (string)drv["B_NES_QUESTION_FLAG"];
				string othQFlag = (string)drv["B_OTH_QUESTION_FLAG"];
				string timeFlag = (string)drv["B_OPTION_TIME"];
				string priceUnit = (string)drv["S_PRICE_UNIT"];

				//一時的テーブルの取得
				DataTable wDT = new DataTable();

				Label lblOptionUnit = (Label)e.Item.FindControl("lblOptionUnit");
				Label lblUnitOS = (Label)e.Item.FindControl("lblUnitOS");
				Label lblUnitNumValOS = (Label)e.Item.FindControl("lblUnitNumValOS");


				//単数オプションにつき，ここでバインド
				if (dpFlag.Equals("2"))
				{
					if (lblOptionUnit != null) 
						lblOptionUnit.Text = priceUnit;
					//元のオプションの金額UNIT
					if (lblUnitOS != null)
					{
						lblUnitOS.Text = priceUnit;
						lblUnitNumValOS.Text = priceUnit;
					}
				}

				//sql時点では、ここの多数の子が親なの見つける事ができない
				if (qsFlag.Equals("0"))
				{
					//子の取得
					Panel pnlNesQuestion = (Panel)e.Item.FindControl("pnlNesQuestion");
					if (pnlNesQuestion != null) 
						pnlNesQuestion.Visible = false;
				}
				else
				{
					//子の取得
					Label lblNesQuestion = (Label)e.Item.FindControl("lblNesQuestion");
					if (lblNesQuestion != null) 
						lblNesQuestion.Text = flag;
				}

				//子の取得
				if (timeFlag.Equals("0"))
				{
					Panel pnlOptionTime = (Panel)e.Item.FindControl("pnlOptionTime");
					if (pnlOptionTime != null) 
						pnlOptionTime.Visible = false;
				}

				//子の取得
				if (othQFlag.Equals("0"))
				{
					Panel pnlOtherQuestion = (Panel)e.Item.FindControl("pnlOtherQuestion");
					if (pnlOtherQuestion != null) 
						pnlOtherQuestion.Visible = false;
				}
			}
		}

		//バースデイリピーター用　START　////
		/// <summary>
		/// rpBirthFirstのDataBindedイベント
		/// バインド時の、結合親Repeaterが、rpMoney（金額）かdlOption(オプションか)で区別する
		/// 子の持つフラグ遷移は読取専用ラベルに「★必須」の表示/非表示
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void InDataBoundBirthRepeater(object sender,RepeaterItemEventArgs e)
		{
			// Birthday variant of the option handler for rpBirthFirst: it uses the Bd-suffixed
			// controls and also hides the price panel for options priced at zero.
			System.Diagnostics.Debug.WriteLine(e.Item.ClientID);
			
			//----AlternatingItem対応  2/28
			if( (e.Item.ItemType == ListItemType.Item)
				||(e.Item.ItemType == ListItemType.AlternatingItem) )
			{
				//RepeaterItemに適用されたデータソースにアクセスする
				DataRowView drv = (DataRowView)e.Item.DataItem;
				//RepeaterItemに適用されたデータソースのフラグの取得
				string naipFlag = (string)drv["N_OPTION_ID"];
				string dpFlag = (string)drv["B_COUNT_FLAG"];
				//こちらは単品オプション用（サブオプションはインサイドでリピートを回しない）
				//さらににこの画面ではオプションの件数表示はしない。あくまで枠組み。
				string flag = (string)drv["S_NES_QUESTION_TITLE"];
				string qsFlag = (string)drv["B_NES_QUESTION_FLAG"];
				string othQFlag = (string)drv["B_OTH_QUESTION_FLAG"];
				string timeFlag = (string)drv["B_OPTION_TIME"];
				string chargeFlag = (string)drv["N_DISP_PRICE"];
				string priceUnit = (string)drv["S_PRICE_UNIT"];

				//一時的テーブルの取得
				DataTable wDT = new DataTable();

				Label lblUnitBd = (Label)e.Item.FindControl("lblUnitBd");
				Label lblUnitNumValBd = (Label)e.Item.FindControl("lblUnitNumValBd");


				//単数オプションにつき，ここでバインド
				if (dpFlag.Equals("2"))
				{
					if (lblUnitBd != null)
					{
						lblUnitBd.Text = priceUnit;
						lblUnitNumValBd.Text = priceUnit;
					}
				}

                //オプション料金が0だったら画面に出さない
                Panel pnlOptionDispPriceBd = (Panel)e.Item.FindControl("pnlOptionDispPriceBd");
				// N_DISP_PRICE was formatted with #,##0, so a zero price arrives as exactly "0"
				// and no other price equals it.
				if(chargeFlag.Equals("0") && pnlOptionDispPriceBd != null)
					pnlOptionDispPriceBd.Visible = false;


				//sql時点では、ここの多数の子が親なの見つける事ができない
				if (qsFlag.Equals("0"))
				{
					//子の取得
					Panel pnlNesQuestionBd = (Panel)e.Item.FindControl("pnlNesQuestionBd");
					if (pnlNesQuestionBd != null) 
						pnlNesQuestionBd.Visible = false;
				}
				else
				{
					//子の取得
					Label lblNesQuestionBd = (Label)e.Item.FindControl("lblNesQuestionBd");
					if (lblNesQuestionBd != null) 
						lblNesQuestionBd.Text = flag;
				}

				//子の取得
				if (timeFlag.Equals("0"))
				{
					Panel pnlOptionTimeBd = (Panel)e.Item.FindControl("pnlOptionTimeBd");
					if (pnlOptionTimeBd != null) 
						pnlOptionTimeBd.Visible = false;
				}

				//子の取得
				if (othQFlag.Equals("0"))
				{
					Panel pnlOtherQuestionBd = (Panel)e.Item.FindControl("pnlOtherQuestionBd");
					if (pnlOtherQuestionBd != null) 
						pnlOtherQuestionBd.Visible = false;
				}
			}
		}
		////バースデイリピーター用　END　////

		//バースデイ用
		/// <summary>
		/// dlBirthdayFirstのDataBindedイベント
		/// バインド時の、結合親Repeaterが、rpMoney（金額）かdlOption(オプションか)で区別する
		/// 子の持つフラグ遷移は読取専用ラベルに「★必須」の表示/非表示
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void InDataBoundBirth(object sender,DataListItemEventArgs e)
		{
			// Applies the same rules as InDataBoundBirthRepeater to the items of the DataList
			// dlBirthdayFirst.
			System.Diagnostics.Debug.WriteLine(e.Item.ClientID);
			
			//----AlternatingItem対応  2/28
			if( (e.Item.ItemType == ListItemType.Item)
				||(e.Item.ItemType == ListItemType.AlternatingItem) )
			{
				//RepeaterItemに適用されたデータソースにアクセスする
				DataRowView drv = (DataRowView)e.Item.DataItem;
				//RepeaterItemに適用されたデータソースのフラグの取得
				string naipFlag = (string)drv["N_OPTION_ID"];
				string dpFlag = (string)drv["B_COUNT_FLAG"];
				//こちらは単品オプション用（サブオプションはインサイドでリピートを回しない）
				//さらににこの画面ではオプションの件数表示はしない。あくまで枠組み。
				string flag = (string)drv["S_NES_QUESTION_TITLE"];
				string qsFlag = (string)drv["B_NES_QUESTION_FLAG"];
				string othQFlag = (string)drv["B_OTH_QUESTION_FLAG"];
				string timeFlag = (string)drv["B_OPTION_TIME"];
				string priceUnit = (string)drv["S_PRICE_UNIT"];
				string chargeFlag = (string)drv["N_DISP_PRICE"];

				//一時的テーブルの取得
				DataTable wDT = new DataTable();

				Label lblUnitBd = (Label)e.Item.FindControl("lblUnitBd");
				Label lblUnitNumValBd = (Label)e.Item.FindControl("lblUnitNumValBd");


				//単数オプションにつき，ここでバインド
				if (dpFlag.Equals("2"))
				{
					if (lblUnitBd != null)
					{
						lblUnitBd.Text = priceUnit;
						lblUnitNumValBd.Text = priceUnit;
					}
				}
				
				//オプション料金が0だったら画面に出さない
				Panel pnlOptionDispPriceBd = (Panel)e.Item.FindControl("pnlOptionDispPriceBd");
				// A zero price hides pnlOptionDispPriceBd when the template contains it.
				if(chargeFlag.Equals("0") && pnlOptionDispPriceBd != null)
					pnlOptionDispPriceBd.Visible = false;

				//sql時点では、ここの多数の子が親なの見つける事ができない
				if (qsFlag.Equals("0"))
				{
					//子の取得
					Panel pnlNesQuestionBd = (Panel)e.Item.FindControl("pnlNesQuestionBd");
					if (pnlNesQuestionBd != null) 
						pnlNesQuestionBd.Visible = false;
				}
				else
				{
					//子の取得
					Label lblNesQuestionBd = (Label)e.Item.FindControl("lblNesQuestionBd");
					if (lblNesQuestionBd != null) 
						lblNesQuestionBd.Text = flag;
				}

				//子の取得
				if (timeFlag.Equals("0"))
				{
					Panel pnlOptionTimeBd = (Panel)e.Item.FindControl("pnlOptionTimeBd");
					if (pnlOptionTimeBd != null) 
						pnlOptionTimeBd.Visible = false;
				}

				//子の取得
				if (othQFlag.Equals("0"))
				{
					Panel pnlOtherQuestionBd = (Panel)e.Item.FindControl("pnlOtherQuestionBd");
					if (pnlOtherQuestionBd != null) 
						pnlOtherQuestionBd.Visible = false;
				}
			}
		}

		/// <summary>
		/// btNextクリックイベント
		/// hiddenに格納したSESSION情報をTranserし、予約完了画面へ移動
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void btNext_Click(object sender, System.EventArgs e)
		{
			//シリアライズされた(テキストベースの)FormReserveの取得b
			string dmy = hdnFormReserve.Text;
		
			//hidden FormReserve
			FormReserveSerializer serializer = new FormReserveSerializer();
			// Rebuilds _arg from the hidden label, since ExecBind ran only on the first request
			// and the FormReserve was not rebuilt on this postback.
			this._arg = serializer.Deserialize(dmy);
			this._arg.Dump();
			// Server.Transfer keeps this page as Context.Handler while ReserveComp.aspx runs, so
			// the restored public _arg goes with it; the transfer ends this request's processing
			// here.
			Server.Transfer("ReserveComp.aspx");
		}

		/// <summary>
		/// Classifies the reservation by how many rows CheckSameReserve returns for the member and
		/// check-in date: 0 gives R_STATE_ONCE, 1 gives R_STATE_SCOND, and 2 or more give
		/// R_STATE_THIRD.
		/// </summary>
		private string GetReserveState(FormReserve frs, out string facilityName, out string planName)
		{
			string ret = "";
			// Both out values start empty, so when there are no rows the caller receives blanks.
			facilityName = "";
			planName = "";
			Starts.Mitetor.TravelBusiness.Reserve obj = new Starts.Mitetor.TravelBusiness.Reserve();

			// 同日・同顧客のチェック（確定済みの予約）
			string checkinDate = frs.formbase.D_RESERVE_DATE.Length != 8 ? DateTime.Parse(frs.formbase.D_RESERVE_DATE).ToString("yyyy/MM/dd") : frs.formbase.D_RESERVE_DATE.Substring(0,4) + "/"
				+ frs.formbase.D_RESERVE_DATE.Substring(4,2) + "/"
				+ frs.formbase.D_RESERVE_DATE.Substring(6,2);
			// The date is normalized to yyyy/MM/dd before the lookup: an 8-character value is
			// split 4-2-2 with slashes, and anything else goes through DateTime.Parse.
			DataTable dt = obj.CheckSameReserve(frs.formbase.S_MEMBER_ID, checkinDate);

			string facilityId = _arg.formbase.N_FACILITY_ID;

			switch (dt.Rows.Count)
			{
				case 0:
					ret = R_STATE_ONCE;
					break;
				case 1:
					ret = R_STATE_SCOND;
					// With one or more rows, the facility and plan names come from the last
					// returned row.
					facilityName = dt.Rows[dt.Rows.Count-1]["FACILITY_NAME"].ToString();
					planName = dt.Rows[dt.Rows.Count-1]["PLAN_NAME"].ToString();
					break;
				default: 
					// 都度の予約処理のため、ここには来ないはずのパターン
					ret = R_STATE_THIRD;
					facilityName = dt.Rows[dt.Rows.Count-1]["FACILITY_NAME"].ToString();
					planName = dt.Rows[dt.Rows.Count-1]["PLAN_NAME"].ToString();
					break;
			}

			return ret;
		}
	}
}
