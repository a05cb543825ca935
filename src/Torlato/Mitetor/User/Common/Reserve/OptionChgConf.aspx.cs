/*
 * Renders a read-only confirmation of a reservation's changed options, then passes the reservation
 * on. On the first request the page takes a FormReserve from the OptionChgSecond or OptionChgFirst
 * page that transferred here. ExecBind fills the labels, builds DataTables of nights with their
 * options and of birthday options, binds them, totals the price and serializes the FormReserve
 * into the hdnFormReserve label. The item handlers wired in InitializeComponent run during those
 * DataBind calls and hide empty panels. On the button postback, btNext_Click checks the stored
 * time limit, rebuilds _arg from the hidden label and transfers to OptionChgComp.aspx.
 */
using Starts.Mitetor.Common.User;
using System;
using System.Configuration;
using System.Data;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using Starts.Mitetor.User.Common.Reserve;

namespace Torlato.Mitetor.User.Common.Reserve {
	/// <summary>
	/// Within a request the page's state lives in _arg and _reserveno, which are public so a
	/// transfer target can read them through Context.Handler. Between requests it lives only in the
	/// hdn labels, which the first render writes and btNext_Click reads back.
	/// </summary>
	public class OptionChgConf : System.Web.UI.Page {
		/// <summary>
		/// 上位画面から取得するデータ
		/// </summary>
		public FormReserve _arg = new FormReserve();
		/// <summary>
		/// 上位画面から取得するデータ
		/// </summary>
		public string _reserveno = "";
		/// <summary>
		/// フォームデータ
		/// </summary>
		protected System.Web.UI.WebControls.Label lblFacilityName;
		protected System.Web.UI.WebControls.Label lblCheckinDate;
		protected System.Web.UI.WebControls.Label lblMemNum;
		protected System.Web.UI.WebControls.Label lblWomenNum;
		protected System.Web.UI.WebControls.Label lblChildNum;
		protected System.Web.UI.WebControls.Label lblRoomNum;
		protected System.Web.UI.WebControls.Label lblLodgingNum;
		protected System.Web.UI.WebControls.Label lblLodgingNumTotal;
		/// <summary>
		/// 外枠用リピータ
		/// </summary>
		protected System.Web.UI.WebControls.Repeater rpMoneyFirst;
		/// <summary>
		/// Shows price2 from ExecBind with thousands separators: every night's plan charge plus
		/// every option and birthday option.
		/// </summary>
		protected System.Web.UI.WebControls.Label lblTotalMoney;
		protected System.Web.UI.WebControls.Label lblCheckinTime;
		/// <summary>
		/// 内枠用【内枠】リピータ
		/// </summary>
		protected System.Web.UI.WebControls.DataList dlBirthdayFirst;
		protected System.Web.UI.WebControls.Label lblTrafic;
		protected System.Web.UI.WebControls.Repeater rpFreeQuestion;
		protected System.Web.UI.WebControls.Label lblService;
		protected System.Web.UI.WebControls.Panel pnlService;
		protected System.Web.UI.WebControls.Panel pnlSpecial;
		protected System.Web.UI.WebControls.Label lblSpecialCaption;
		protected System.Web.UI.WebControls.Label lblSpecialDetail;
		/// <summary>
		/// 内枠用【外枠】リピータ
		/// </summary>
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
		/// <summary>
		/// ボタン
		/// </summary>
		protected System.Web.UI.WebControls.Button btNext;
		protected System.Web.UI.WebControls.Panel pnlBirthday;
		/// <summary>
		/// Hiddenフィールド
		/// </summary>
		protected System.Web.UI.WebControls.Label hdnFormReserve;
		/// <summary>
		/// hdnReserveNo, hdnLimitTime and hdnFormReserve are plain labels used as storage.
		/// Page_Load and ExecBind write them on the first render and btNext_Click reads them on the
		/// postback, so their Text must survive the round trip.
		/// </summary>
		protected System.Web.UI.WebControls.Label hdnReserveNo;
		/// <summary>
		/// 外枠用リピータ
		/// </summary>
		protected System.Web.UI.WebControls.DataList dlMoneyFirst;
		/// <summary>
		/// 備考欄
		/// </summary>
		protected System.Web.UI.WebControls.DataList dlFreeQuestion;
		/// <summary>
		/// 内枠用【外枠】リピータ
		/// </summary>
		protected System.Web.UI.WebControls.DataList dlBirthFirst;
		/// <summary>
		/// Hidden by ExecBind when the facility's S_ATTENTION text comes out as an empty string.
		/// </summary>
		protected System.Web.UI.WebControls.Panel pnAttention;
		protected System.Web.UI.WebControls.Label hdnLimitTime;
		protected System.Web.UI.WebControls.HyperLink hlCom;
		/// <summary>
		/// lblOsnTaxText and lblHtlTaxText are shown only when the facility row's B_ONSEN_TAX or
		/// B_HOTEL_TAX column is the string "1".
		/// </summary>
		protected System.Web.UI.WebControls.Label lblOsnTaxText;
		protected System.Web.UI.WebControls.Label lblHtlTaxText;

		#region  ページロード時の処理
		//----------------------------
		//ページロード時の処理
		//----------------------------
		private void Page_Load(object sender, System.EventArgs e) {

            #region セッションから施設ヘッダー種別を取得
            // Runs on every request, postbacks included. Without an SSHEADKIND session value the
            // response is redirected before any binding or button handling, since
            // Response.Redirect ends the request by default.
            if (Session["SSHEADKIND"] == null)
                Response.Redirect("http://www.travel-portal.example/");
            #endregion

            // Binding happens only on the first request. On the btNext postback nothing is
            // rebound, and the reservation data comes back from hdnFormReserve instead.
            if (!IsPostBack) {
				// Context.Handler is the page that called Server.Transfer, so its public _arg,
				// _reserveno and limitTime are read directly. The two branches differ only in the
				// source page type. Any other entry, such as a direct request, goes to the error
				// page.
				if (Context.Handler is OptionChgSecond) {
					//オプション変更画面からの遷移なら
					OptionChgSecond src = (OptionChgSecond)Context.Handler;
					_arg = src._arg;
					hdnReserveNo.Text = src._reserveno;
					_arg.Dump();
					hdnLimitTime.Text = src.limitTime;
					ExecBind();
				} else if (Context.Handler is OptionChgFirst) {
					//オプション変更画面からの遷移なら
					OptionChgFirst src = (OptionChgFirst)Context.Handler;
					_arg = src._arg;
					hdnReserveNo.Text = src._reserveno;
					_arg.Dump();
					hdnLimitTime.Text = src.limitTime;
					ExecBind();
				} else {
					//オプション変更画面からの遷移でないなら
					//エラー処理
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}
			}
		}
		#endregion

		#region  JavaScript文字列用のエスケープ
		/// <summary>
		/// Prepares a value for use inside the single-quoted JavaScript string of the confirm
		/// dialog. Backslashes are doubled first so the backslashes added for quotes and newlines
		/// are not doubled again. For example, a'b followed by CR LF and c becomes a\'b\nc: the CR
		/// is dropped and the LF becomes backslash-n. Null yields an empty string.
		/// </summary>
		private static string EscapeJs(string value) {
			if (value == null)
				return "";
			return value.Replace("\\", "\\\\").Replace("'", "\\'").Replace("\r", "").Replace("\n", "\\n");
		}
		#endregion

		#region  ページコントロールをデータバインドする
		/// <summary>
		/// Fills the whole confirmation view from _arg in one pass. It must run after
		/// InitializeComponent has attached the ItemDataBound handlers, because the DataBind calls
		/// here are what fire them. Numeric strings are read with int.Parse, so each field parsed
		/// without an empty check must hold an integer.
		/// </summary>
		private void ExecBind() {
			//施設情報
			this.lblFacilityName.Text = _arg.formbase.S_FACILITY_NAME;
			Starts.Mitetor.TravelBusiness.Facility facility = new Starts.Mitetor.TravelBusiness.Facility();

            
			// Only the first row of the facility detail is read. The tax flags are compared as
			// strings, so any value other than "1" hides the matching notice.
			DataTable dtFacility = facility.GetDetail(int.Parse(_arg.formbase.N_FACILITY_ID));

			//1.ホテルコトのみ代金あり済み
			if (dtFacility.Rows[0]["B_HOTEL_TAX"].ToString().Equals("1"))
            {
                this.lblHtlTaxText.Visible = true;
            }
			else
            {
                this.lblHtlTaxText.Visible = false;
            }
            
			//2.温泉泊まれるプランの場合表示
			if (dtFacility.Rows[0]["B_ONSEN_TAX"].ToString().Equals("1"))
            {
                this.lblOsnTaxText.Visible = true;
            }
			else
            {
                this.lblOsnTaxText.Visible = false;
            }
            

			//チェックイン日
			DateTime dt;
			// ベストリザーブの場合
			if (_arg.formbase.D_RESERVE_DATE.Length == 8)
			{
				// An 8-character value is read as yyyyMMdd: characters 0–3 give the year, 4–5 the
				// month and 6–7 the day. Any other length is handed to DateTime.Parse.
				String dtWork = _arg.formbase.D_RESERVE_DATE;
				dt = new DateTime(int.Parse(dtWork.Substring(0,4)),
					int.Parse(dtWork.Substring(4,2)),
					int.Parse(dtWork.Substring(6,2)));
			}
			else
			{
				dt = DateTime.Parse(_arg.formbase.D_RESERVE_DATE);
			}
			// The label is written as year年month月day日 without zero padding. The weekday text from
			// Utility.getWeekDayName is then computed from that label text and appended, so the
			// label must be set first.
			this.lblCheckinDate.Text =
				dt.Year.ToString() + "年" + dt.Month.ToString() + "月" + dt.Day.ToString() + "日";
			this.lblCheckinDate.Text += Utility.getWeekDayName(lblCheckinDate.Text); //曜日付与
			//合計人数（男）
			this.lblMemNum.Text = _arg.formsupplement.N_MEN_NUM + "";
			//合計人数（女）
			this.lblWomenNum.Text = _arg.formsupplement.N_WOMEN_NUM + "";
			//添い寝
			this.lblChildNum.Text = "添い寝";
			// Only the exact string "0" gives なし; any other flag value, including an empty one,
			// shows あり.
			if ("0".Equals(_arg.formsupplement.B_CHILD_FLAG))
				this.lblChildNum.Text += "なし";
			else
				this.lblChildNum.Text += "あり";
			//予約部屋数
			this.lblRoomNum.Text = _arg.formbase.N_ROOM_NUM;
			//宿泊人数
			this.lblLodgingNum.Text = _arg.formbase.N_STAY_COUNT;
			//合計宿泊人数
			int sc = int.Parse(_arg.formbase.N_STAY_COUNT) + 1;
			// The total shown is N_STAY_COUNT plus one; for example, a stay count of "2" displays
			// "3".
			this.lblLodgingNumTotal.Text = sc.ToString();
			//チェックイン時間
			this.lblCheckinTime.Text = _arg.formsupplement.S_CHECKIN_TIME;
			//交通手段
			this.lblTrafic.Text = _arg.formsupplement.S_TRAFFIC_NAME;
			//備考欄

			DataTable dtFreeQuestion = new DataTable();
			// Free-question answers are copied in questionList order into a table for
			// rpFreeQuestion. N_QUESTION_ID is parsed, so each ID must be numeric.
			dtFreeQuestion.Columns.Add(new DataColumn("N_QUESTION_ID", typeof(int)));
			dtFreeQuestion.Columns.Add(new DataColumn("S_QUESTION_NAME", typeof(string)));
			dtFreeQuestion.Columns.Add(new DataColumn("S_ANSWER_NAME", typeof(string)));

			for (int i = 0; i < _arg.questionList.Count; i++) {
				FormQuestion form = _arg.getQuestion(i);
				DataRow fdr = dtFreeQuestion.NewRow();
				fdr["N_QUESTION_ID"] = int.Parse(form.N_QUESTION_ID);
				fdr["S_QUESTION_NAME"] = form.S_QUESTION_NAME;
				fdr["S_ANSWER_NAME"] = form.S_ANSWER_NAME;
				dtFreeQuestion.Rows.Add(fdr);
			}

			this.rpFreeQuestion.DataSource = dtFreeQuestion;
			this.rpFreeQuestion.DataBind();
			//お部屋サービス
			if ("".Equals(_arg.formsupplement.S_SERVICE_TEXT))
				this.pnlService.Visible = false;
			// The service and season panels are hidden only for an exact empty string, and their
			// labels are set either way.
			this.lblService.Text = _arg.formsupplement.S_SERVICE_TEXT;
			//季節メニュー・特別料金
			if ("".Equals(_arg.formsupplement.S_SEASON_TEXT))
				this.pnlSpecial.Visible = false;
			lblSpecialDetail.Text = _arg.formsupplement.S_SEASON_TEXT;
			//お客様情報
			//氏名
			string guestName = _arg.formmember.S_LASTNAME + "　" + _arg.formmember.S_FIRSTNAME;
			// Guest fields are HTML-encoded before going into labels. guestName and guestTel keep
			// the raw text because they are reused, through EscapeJs, in the confirm script below.
			this.lblName.Text = HttpUtility.HtmlEncode(guestName);
			//ふりがな
			this.lblNamePron.Text = HttpUtility.HtmlEncode(_arg.formmember.S_LASTNAME_PRON + "　" + _arg.formmember.S_FIRSTNAME_PRON);
			//電話番号
			string guestTel =
				_arg.formmember.S_TEL1
				+ "-" + _arg.formmember.S_TEL2
				+ "-" + _arg.formmember.S_TEL3;
			this.lblTelFirst.Text = HttpUtility.HtmlEncode(guestTel);
			//郵便番号
			this.lblZipCodeFirst.Text = HttpUtility.HtmlEncode(_arg.formmember.S_ZIP_CODE1 + "-" + _arg.formmember.S_ZIP_CODE2);
			//住所1
			this.lblAddressFirst.Text = HttpUtility.HtmlEncode(_arg.formmember.S_ADDRESS1);
			//住所2
			this.lblAddressSecond.Text = HttpUtility.HtmlEncode(_arg.formmember.S_ADDRESS2);
			//住所3
			this.lblAddressThird.Text = HttpUtility.HtmlEncode(_arg.formmember.S_ADDRESS3);
			//住所4
			this.lblAddressForth.Text = HttpUtility.HtmlEncode(_arg.formmember.S_ADDRESS4);
			//年齢
			this.lblAge.Text = HttpUtility.HtmlEncode(_arg.formmember.N_AGE);
			//性別
			if ("1".Equals(_arg.formmember.B_SEX))
				this.lblSex.Text = "男";
			else
				this.lblSex.Text = "女";
			//職業
			this.lblJob.Text = HttpUtility.HtmlEncode(_arg.formmember.S_JOB_NAME);
			//Eメールアドレス
			this.lblEmail.Text = HttpUtility.HtmlEncode(_arg.formmember.S_EMAIL);
			//ご注意事項
			Starts.Mitetor.TravelBusiness.Facility fac = new Starts.Mitetor.TravelBusiness.Facility();
			DataTable dt2 = fac.GetDetail(int.Parse(_arg.formbase.N_FACILITY_ID));
			DataRow facDr = dt2.Rows[0];
			this.lblAttention.Text = Utility.ToStr(facDr["S_ATTENTION"]);
			if ("".Equals(this.lblAttention.Text))
				this.pnAttention.Visible = false;
			//確認ダイアログ
			string confirm = "";
			// The onclick script returns the user's answer, so choosing cancel stops the postback
			// and btNext_Click does not run. Each inserted value goes through EscapeJs. The \\n in
			// the C# source produces the two-character escape that JavaScript turns into a line
			// break.
			confirm += "return confirm('宿泊日:" + EscapeJs(lblCheckinDate.Text);
			confirm += "\\nプラン名:" + EscapeJs(_arg.formbase.S_PLAN_NAME);
			confirm += "\\n名前:" + EscapeJs(guestName);
			confirm += "\\n電話番号:" + EscapeJs(guestTel);
			confirm += "\\n\\nで間違いはないですか？');";
			btNext.Attributes["onclick"] = confirm;


			// price2 accumulates the total across nights, per-night options and birthday options.
			// unitnum is men plus women and multiplies each night's price. Example: two nights at
			// 10,000, a 2,000 special price on one night, three guests and one 1,500 option
			// reserved twice give 36,000 + 30,000 + 3,000 = 69,000.
			int recordcnt = _arg.reserveOptionList.Count;
			int optioncnt = 0;
			int specialDayPrice = 0;
			int price2 = 0;
			int unitnum = int.Parse(_arg.formsupplement.N_MEN_NUM) + int.Parse(_arg.formsupplement.N_WOMEN_NUM);
			int unitNumVal = 0;
			DataTable dtChg = new DataTable();
			dtChg.Columns.Add(new DataColumn("S_CHECKIN_DAY", typeof(string)));
			dtChg.Columns.Add(new DataColumn("S_PLAN_NAME", typeof(string)));
			dtChg.Columns.Add(new DataColumn("N_PLAN_BASE_NUM", typeof(string)));
			dtChg.Columns.Add(new DataColumn("N_PLAN_DISP_NUM", typeof(string)));
			dtChg.Columns.Add(new DataColumn("N_UNIT_NUM", typeof(string)));
			dtChg.Columns.Add(new DataColumn("N_SPECIALDAY_PRICE", typeof(string)));
			dtChg.Columns.Add(new DataColumn("indata", typeof(DataTable)));
			DataTable dtChg2 = null;
			// Each entry in reserveOptionList becomes one row in dtChg, one per night. That row
			// carries its own option table in the indata column for the nested controls.
			for (int i = 0; i < recordcnt; i++) {
				FormReserveOption form = _arg.getReserveOption(i);
				DataRow drChg = dtChg.NewRow();
				// D_CHECKIN_DATE goes through DateTime.Parse and is shown as month月day日 without
				// the year.
				DateTime dtChgStr = DateTime.Parse(form.D_CHECKIN_DATE);
				drChg["S_CHECKIN_DAY"] = dtChgStr.Month.ToString() + "月" + dtChgStr.Day.ToString() + "日";
				drChg["S_PLAN_NAME"] = _arg.formbase.S_PLAN_NAME;
				// Both plan prices come from formbase and are the same for every night; only the
				// special price varies per night. basePrice is displayed but never enters price2.
				int basePrice = int.Parse(_arg.formbase.N_PLAN_BASE_PRICE);
				int dispPrice = int.Parse(_arg.formbase.N_PLAN_DISP_PRICE);

				// An empty N_SPECIAL_DISP_PRICE counts as no surcharge; otherwise it must parse as
				// an integer.
				if ("".Equals(form.N_SPECIAL_DISP_PRICE))
					specialDayPrice = 0;
				else
					specialDayPrice = int.Parse(form.N_SPECIAL_DISP_PRICE);

				drChg["N_PLAN_BASE_NUM"] = string.Format("{0:#,##0}", basePrice);
				drChg["N_PLAN_DISP_NUM"] = string.Format("{0:#,##0}", dispPrice);
				drChg["N_UNIT_NUM"] = string.Format("{0:#,##0}", unitnum);
				//季節メニューがあれば
				if (specialDayPrice != 0) {
					// For a 2,000 surcharge and three guests this reads ＋特別日料金2,000円 ×3名. The
					// guest count here is not thousands-formatted.
					drChg["N_SPECIALDAY_PRICE"] = "＋特別日料金" + string.Format("{0:#,##0}", specialDayPrice) + "円 ×" + string.Format("{0}", unitnum) + "名";
				} else {
					drChg["N_SPECIALDAY_PRICE"] = "";
				}
				// A night's charge is (plan display price + special price) × guests, e.g. (10,000
				// + 2,000) × 3 = 36,000.
				price2 += (dispPrice + specialDayPrice) * unitnum;
				//クワえなおさない！

				dtChg2 = new DataTable();
				// A fresh option table is built for each night, so each outer row's indata holds
				// only that night's options.
				dtChg2.Columns.Add(new DataColumn("N_OPTION_ID", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("S_OPTION_NAME", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("N_DISP_PRICE", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("B_COUNT_FLAG", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("B_OPTION_TIME", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("B_NES_QUESTION_FLAG", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("B_OTH_QUESTION_FLAG", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("N_OPTION_UNITNUM", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("S_PRICE_UNIT", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("S_NES_QUESTION_TITLE", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("S_NES_QUESTION_ANS", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("S_OPTION_TIME_TITLE", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("S_OPTION_TIME_ANS", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("S_OTH_QUESTION_ANS", typeof(string)));
				dtChg2.Columns.Add(new DataColumn("price_visible", typeof(bool)));
				optioncnt = form.formOptionList.Count;
				for (int j = 0; j < optioncnt; j++) {
					FormOption fo = form.getOption(j);
					DataRow dr = dtChg2.NewRow();
					dr["N_OPTION_ID"] = fo.N_OPTION_ID;
					dr["S_OPTION_NAME"] = fo.S_OPTION_NAME;
					// dispPrice is reused here for the option price and is re-read from formbase
					// at the top of the next night. Unlike the birthday loop, empty N_DISP_PRICE
					// or N_RESERVE_NUM are not defaulted, so both must be numeric.
					dispPrice = int.Parse(fo.N_DISP_PRICE);
					unitNumVal = int.Parse(fo.N_RESERVE_NUM);
					dr["N_DISP_PRICE"] = string.Format("{0:#,##0}", dispPrice);
					dr["N_OPTION_UNITNUM"] = string.Format("{0:#,##0}", unitNumVal);
					dr["S_PRICE_UNIT"] = fo.S_PRICE_UNIT;
					// Each option adds price × reserved count to the total, e.g. 1,500 × 2 =
					// 3,000.
					price2 += (dispPrice) * unitNumVal;
					dr["S_NES_QUESTION_TITLE"] = fo.S_NES_QUESTION_TITLE;
					dr["S_NES_QUESTION_ANS"] = fo.S_NES_QUESTION_TEXT;
					dr["S_OPTION_TIME_TITLE"] = fo.S_OPTION_TIME_TITLE;
					dr["S_OPTION_TIME_ANS"] = fo.S_OPTION_TIME_TEXT;
					dr["S_OTH_QUESTION_ANS"] = fo.S_OTHER_QUESTION_TEXT;
					dr["B_COUNT_FLAG"] = fo.B_COUNT_FLAG;
					// price_visible is false only when B_PRERESERVE_FLAG is "1". The amount is
					// added to price2 above either way.
					if (fo.B_PRERESERVE_FLAG.Equals("1"))
						dr["price_visible"] = false;
					else
						dr["price_visible"] = true;

					// The three question flags are derived, not copied: empty answer text gives
					// "0" and any other text gives "1". The item handlers hide the matching panel
					// on "0".
					if ("".Equals(fo.S_NES_QUESTION_TEXT))
						dr["B_NES_QUESTION_FLAG"] = "0";
					else
						dr["B_NES_QUESTION_FLAG"] = "1";

					if ("".Equals(fo.S_OPTION_TIME_TEXT))
						dr["B_OPTION_TIME"] = "0";
					else
						dr["B_OPTION_TIME"] = "1";

					if ("".Equals(fo.S_OTHER_QUESTION_TEXT))
						dr["B_OTH_QUESTION_FLAG"] = "0";
					else
						dr["B_OTH_QUESTION_FLAG"] = "1";

					dtChg2.Rows.Add(dr);
				}
				// The nested table goes into indata, where OutDataBoundRepeater and OutDataBound
				// read it back during binding.
				drChg["indata"] = dtChg2;
				dtChg.Rows.Add(drChg);
			}
			//外枠
			this.rpMoneyFirst.DataSource = dtChg;
			// dtChg is bound twice. rpMoneyFirst items get a nested DataList and dlOptionFirst
			// items a nested Repeater, each built in its ItemDataBound handler. dlOptionFirst is
			// given as many columns as there are nights.
			this.rpMoneyFirst.DataBind();
			this.dlOptionFirst.DataSource = dtChg;
			this.dlOptionFirst.RepeatColumns = dtChg.Rows.Count;
			this.dlOptionFirst.DataBind();

			//そして誕生日も・・・			
			dtChg = new DataTable();
			// dtChg is replaced with a flat birthday-option table. It has the same option columns
			// as the per-night tables but no price_visible column.
			dtChg.Columns.Add(new DataColumn("N_OPTION_ID", typeof(string)));
			dtChg.Columns.Add(new DataColumn("S_OPTION_NAME", typeof(string)));
			dtChg.Columns.Add(new DataColumn("N_DISP_PRICE", typeof(string)));
			dtChg.Columns.Add(new DataColumn("B_COUNT_FLAG", typeof(string)));
			dtChg.Columns.Add(new DataColumn("B_OPTION_TIME", typeof(string)));
			dtChg.Columns.Add(new DataColumn("B_NES_QUESTION_FLAG", typeof(string)));
			dtChg.Columns.Add(new DataColumn("B_OTH_QUESTION_FLAG", typeof(string)));
			dtChg.Columns.Add(new DataColumn("N_OPTION_UNITNUM", typeof(string)));
			dtChg.Columns.Add(new DataColumn("S_PRICE_UNIT", typeof(string)));
			dtChg.Columns.Add(new DataColumn("S_NES_QUESTION_TITLE", typeof(string)));
			dtChg.Columns.Add(new DataColumn("S_NES_QUESTION_ANS", typeof(string)));
			dtChg.Columns.Add(new DataColumn("S_OPTION_TIME_TITLE", typeof(string)));
			dtChg.Columns.Add(new DataColumn("S_OPTION_TIME_ANS", typeof(string)));
			dtChg.Columns.Add(new DataColumn("S_OTH_QUESTION_ANS", typeof(string)));
			//クワえなおさない！
			//宿泊（誕生日）
			optioncnt = _arg.birthdayOptionList.Count;
			for (int j = 0; j < optioncnt; j++) {
				FormOption fo = _arg.getBridtdayOption(j);
				DataRow dr = dtChg.NewRow();
				dr["N_OPTION_ID"] = fo.N_OPTION_ID;
				dr["S_OPTION_NAME"] = fo.S_OPTION_NAME;
				int dispPrice;
				// Birthday options treat an empty price or count as 0, so such an option displays
				// 0 and adds nothing to price2.
				if (fo.N_DISP_PRICE.Equals("")) dispPrice = 0; else dispPrice = int.Parse(fo.N_DISP_PRICE);
				if (fo.N_RESERVE_NUM.Equals("")) unitNumVal = 0; else unitNumVal = int.Parse(fo.N_RESERVE_NUM);
				dr["N_DISP_PRICE"] = string.Format("{0:#,##0}", dispPrice);
				dr["N_OPTION_UNITNUM"] = string.Format("{0:#,##0}", unitNumVal);
				dr["S_PRICE_UNIT"] = fo.S_PRICE_UNIT;
				price2 += dispPrice * unitNumVal;
				dr["S_NES_QUESTION_TITLE"] = fo.S_NES_QUESTION_TITLE;
				dr["S_NES_QUESTION_ANS"] = fo.S_NES_QUESTION_TEXT;
				dr["S_OPTION_TIME_TITLE"] = fo.S_OPTION_TIME_TITLE;
				dr["S_OPTION_TIME_ANS"] = fo.S_OPTION_TIME_TEXT;
				dr["S_OTH_QUESTION_ANS"] = fo.S_OTHER_QUESTION_TEXT;
				dr["B_COUNT_FLAG"] = fo.B_COUNT_FLAG;

				if ("".Equals(fo.S_NES_QUESTION_TEXT))
					dr["B_NES_QUESTION_FLAG"] = "0";
				else
					dr["B_NES_QUESTION_FLAG"] = "1";

				if ("".Equals(fo.S_OPTION_TIME_TEXT))
					dr["B_OPTION_TIME"] = "0";
				else
					dr["B_OPTION_TIME"] = "1";

				if ("".Equals(fo.S_OTHER_QUESTION_TEXT))
					dr["B_OTH_QUESTION_FLAG"] = "0";
				else
					dr["B_OTH_QUESTION_FLAG"] = "1";

				dtChg.Rows.Add(dr);
			}
			// With no birthday options the panel is hidden, but both birthday controls are still
			// bound to the empty table.
			if (dtChg.Rows.Count == 0) {
				this.pnlBirthday.Visible = false;
			}
			this.dlBirthdayFirst.DataSource = dtChg;
			this.dlBirthdayFirst.RepeatColumns = dtChg.Rows.Count;
			this.dlBirthdayFirst.DataBind();

			// The same table feeds dlBirthdayFirst and rpBirthFirst. Their handlers,
			// InDataBoundBirth and InDataBoundBirthRepeater, apply identical rules.
			this.rpBirthFirst.DataSource = dtChg;
			this.rpBirthFirst.DataBind();


			//プラン料金合計
			lblTotalMoney.Text = string.Format("{0:#,##0}", price2);
			//Hiddenにシリアライズして保持しておく
			FormReserveSerializer seria = new FormReserveSerializer();
			// Serialization comes after every use of _arg on this page. This string is all
			// btNext_Click has to rebuild _arg on the postback, so whatever FormReserveSerializer
			// does not capture is lost there.
			this.hdnFormReserve.Text = seria.Serialize(_arg);
		}
		#endregion

		#region  Webフォーム デザイナで生成されたコード 
		//-----------------------------
		//Webフォーム デザイナで生成されたコード  
		//-----------------------------
		override protected void OnInit(EventArgs e) {
			//
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			// The handlers are attached before base.OnInit and well before the Load event, so
			// Page_Load and the DataBind calls in ExecBind find them in place.
			base.OnInit(e);
		}

		/// <summary>
		/// デザイナ サポートに必要なメソッドです。
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent() {
			// 内部リピータのデータバインド
			this.rpMoneyFirst.ItemDataBound += new RepeaterItemEventHandler(OutDataBoundRepeater);
			this.dlBirthdayFirst.ItemDataBound += new DataListItemEventHandler(InDataBoundBirth);
			this.dlOptionFirst.ItemDataBound += new DataListItemEventHandler(OutDataBound);
			this.rpBirthFirst.ItemDataBound += new RepeaterItemEventHandler(InDataBoundBirthRepeater);

			//次へボタン押した時
			this.btNext.Click += new System.EventHandler(this.btNext_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		#region  外枠Repeaterのデータバインド
		/// <summary>
		/// Handles each night row of rpMoneyFirst. Header, footer and separator items are skipped
		/// because they carry no DataRowView.
		/// </summary>
		private void OutDataBoundRepeater(object sender, RepeaterItemEventArgs e) {
			if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem) {
				DataRowView drv = (DataRowView)e.Item.DataItem;
				//オプション用のdataTableを取得
				DataTable dt = (DataTable)drv["indata"];
				// The special-price text is compared with "0円", and both special-price labels are
				// hidden on a match when the title label is found in the template.
				string specialDayPrice = (string)drv["N_SPECIALDAY_PRICE"];
				Label lblSpecialDayPriceTitle = (Label)e.Item.FindControl("lblSpecialDayPriceTitle");
				Label lblSpecialDayPrice = (Label)e.Item.FindControl("lblSpecialDayPrice");
				//季節メニューの場合
				if ("0円".Equals(specialDayPrice) && lblSpecialDayPriceTitle != null) {
					lblSpecialDayPriceTitle.Visible = false;
					lblSpecialDayPrice.Visible = false;
				}
				// A night with no options hides pnlOptionDetail if the template has one.
				if (dt.Rows.Count == 0) {
					//オプションが存在しないなら非表示
					Panel pnlOptionDetail = (Panel)e.Item.FindControl("pnlOptionDetail");
					if (pnlOptionDetail != null)
						pnlOptionDetail.Visible = false;
				} else {
					// The nested dlMoneySecond is looked up only when the item's ClientID starts
					// with the seven characters rpMoney. Its handler is attached to each new
					// nested list before DataBind so that InDataBound runs for that list's items.
					DataList dlMoneySecond = null;
					//オプションが存在するならデータバインディング
					if ("rpMoney".Equals(e.Item.ClientID.Substring(0, 7))) {
						dlMoneySecond = (DataList)e.Item.FindControl("dlMoneySecond");
					}

					if (dlMoneySecond != null) {
						dlMoneySecond.DataSource = (DataTable)drv["indata"];
						dlMoneySecond.ItemDataBound += new DataListItemEventHandler(InDataBound);
						dlMoneySecond.DataBind();
					}
				}
			}
		}
		#endregion

		#region  外枠DataListのデータバインド
		/// <summary>
		/// Mirrors OutDataBoundRepeater for dlOptionFirst. Here the nested control is a Repeater
		/// named rpOptionSecond, the ClientID prefix checked is the eight characters dlOption, and
		/// the items are formatted by InDataBoundRepeater.
		/// </summary>
		private void OutDataBound(object sender, DataListItemEventArgs e) {
			if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem) {
				DataRowView drv = (DataRowView)e.Item.DataItem;
				//オプション用のdataTableを取得
				DataTable dt = (DataTable)drv["indata"];
				string specialDayPrice = (string)drv["N_SPECIALDAY_PRICE"];
				if (dt.Rows.Count == 0) {
					//オプションが存在しないなら非表示
					Panel pnlOptionDetail = (Panel)e.Item.FindControl("pnlOptionDetail");
					if (pnlOptionDetail != null)
						pnlOptionDetail.Visible = false;
				} else {
					Repeater rpOptionSecond = null;
					//オプションが存在するならデータバインディング
					if ("dlOption".Equals(e.Item.ClientID.Substring(0, 8))) {
						rpOptionSecond = (Repeater)e.Item.FindControl("rpOptionSecond");
					}

					if (rpOptionSecond != null) {
						rpOptionSecond.DataSource = (DataTable)drv["indata"];
						rpOptionSecond.ItemDataBound += new RepeaterItemEventHandler(InDataBoundRepeater);
						rpOptionSecond.DataBind();
					}
				}
			}
		}
		#endregion

		#region  内枠Repeaterのデータバインド
		/// <summary>
		/// Formats one option row inside a night. When B_COUNT_FLAG is "2", the S_PRICE_UNIT text
		/// replaces the unit labels; for any other value they are left as they are. Each question
		/// panel is hidden when its flag is "0". The required-question panel otherwise shows
		/// S_NES_QUESTION_TITLE.
		/// </summary>
		private void InDataBoundRepeater(object sender, RepeaterItemEventArgs e) {
			// Debug.WriteLine is compiled only into DEBUG builds, so this ClientID trace does
			// nothing in release builds.
			System.Diagnostics.Debug.WriteLine(e.Item.ClientID);
			if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem) {
				DataRowView drv = (DataRowView)e.Item.DataItem;
				string OPTION_ID = (string)drv["N_OPTION_ID"];
				string COUNT_FLAG = (string)drv["B_COUNT_FLAG"];
				string NES_QUESTION_TITLE = (string)drv["S_NES_QUESTION_TITLE"];
				string NES_QUESTION_FLG = (string)drv["B_NES_QUESTION_FLAG"];
				string OTHER_QUESTION_FLG = (string)drv["B_OTH_QUESTION_FLAG"];
				string OPTION_TIME_FLG = (string)drv["B_OPTION_TIME"];
				string UNIT = (string)drv["S_PRICE_UNIT"];
				DataTable dt = new DataTable();

				System.Web.UI.WebControls.Label optionUnit = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblOptionUnit");
				System.Web.UI.WebControls.Label unitOS = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitOS");
				System.Web.UI.WebControls.Label unitNumVal = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitNumValOS");

				if (COUNT_FLAG.Equals("2")) {
					if (optionUnit != null)
						optionUnit.Text = UNIT;
					if (unitOS != null) {
						unitOS.Text = UNIT;
						unitNumVal.Text = UNIT;
					}
				}

				//自由入力欄があるかどうか
				if (NES_QUESTION_FLG.Equals("0")) {
					Panel pnlNesQuestion = (Panel)e.Item.FindControl("pnlNesQuestion");
					if (pnlNesQuestion != null)
						pnlNesQuestion.Visible = false;
				} else {
					Label lblNesQuestion = (Label)e.Item.FindControl("lblNesQuestion");
					if (lblNesQuestion != null)
						lblNesQuestion.Text = NES_QUESTION_TITLE;
				}

				//食事時間入力欄があるかどうか
				if (OPTION_TIME_FLG.Equals("0")) {
					Panel pnlOptionTime = (Panel)e.Item.FindControl("pnlOptionTime");
					if (pnlOptionTime != null)
						pnlOptionTime.Visible = false;
				}
				//その他入力欄があるかどうか
				if (OTHER_QUESTION_FLG.Equals("0")) {
					Panel pnlOtherQuestion = (Panel)e.Item.FindControl("pnlOtherQuestion");
					if (pnlOtherQuestion != null)
						pnlOtherQuestion.Visible = false;
				}
			}
		}
		#endregion

		#region  内枠DataListのデータバインド
		/// <summary>
		/// DataList counterpart of InDataBoundRepeater with the same control IDs and rules. It is
		/// attached to each dlMoneySecond created under rpMoneyFirst, so a change to one should be
		/// matched in the other.
		/// </summary>
		private void InDataBound(object sender, DataListItemEventArgs e) {
			System.Diagnostics.Debug.WriteLine(e.Item.ClientID);
			if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem) {
				DataRowView drv = (DataRowView)e.Item.DataItem;
				string OPTION_ID = (string)drv["N_OPTION_ID"];
				string COUNT_FLAG = (string)drv["B_COUNT_FLAG"];
				string NES_QUESTION_TITLE = (string)drv["S_NES_QUESTION_TITLE"];
				string NES_QUESTION_FLG = (string)drv["B_NES_QUESTION_FLAG"];
				string OTHER_QUESTION_FLG = (string)drv["B_OTH_QUESTION_FLAG"];
				string OPTION_TIME_FLG = (string)drv["B_OPTION_TIME"];
				string UNIT = (string)drv["S_PRICE_UNIT"];
				DataTable dt = new DataTable();

				System.Web.UI.WebControls.Label optionUnit = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblOptionUnit");
				System.Web.UI.WebControls.Label unitOS = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitOS");
				System.Web.UI.WebControls.Label unitNumVal = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitNumValOS");
				if (COUNT_FLAG.Equals("2")) {
					if (optionUnit != null)
						optionUnit.Text = UNIT;
					if (unitOS != null) {
						unitOS.Text = UNIT;
						unitNumVal.Text = UNIT;
					}
				}

				//自由入力欄があるかどうか
				if (NES_QUESTION_FLG.Equals("0")) {
					Panel pnlNesQuestion = (Panel)e.Item.FindControl("pnlNesQuestion");
					if (pnlNesQuestion != null)
						pnlNesQuestion.Visible = false;
				} else {
					Label lblNesQuestion = (Label)e.Item.FindControl("lblNesQuestion");
					if (lblNesQuestion != null)
						lblNesQuestion.Text = NES_QUESTION_TITLE;
				}

				//食事時間入力欄があるかどうか
				if (OPTION_TIME_FLG.Equals("0")) {
					Panel pnlOptionTime = (Panel)e.Item.FindControl("pnlOptionTime");
					if (pnlOptionTime != null)
						pnlOptionTime.Visible = false;
				}
				//その他入力欄があるかどうか
				if (OTHER_QUESTION_FLG.Equals("0")) {
					Panel pnlOtherQuestion = (Panel)e.Item.FindControl("pnlOtherQuestion");
					if (pnlOtherQuestion != null)
						pnlOtherQuestion.Visible = false;
				}
			}
		}
		#endregion

		#region  内枠Repeaterのデータバインド（誕生日）
		/// <summary>
		/// Formats one birthday option for rpBirthFirst using controls with the Bd suffix. Besides
		/// the same flag rules, it hides pnlOptionDispPriceBd when N_DISP_PRICE is exactly "0".
		/// That is what ExecBind writes for an empty or zero price, because "{0:#,##0}" formats 0
		/// as "0".
		/// </summary>
		private void InDataBoundBirthRepeater(object sender, RepeaterItemEventArgs e) {
			System.Diagnostics.Debug.WriteLine(e.Item.ClientID);
			if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem) {
				DataRowView drv = (DataRowView)e.Item.DataItem;
				string OPTION_ID = (string)drv["N_OPTION_ID"];
				string COUNT_FLAG = (string)drv["B_COUNT_FLAG"];
				string NES_QUESTION_TITLE = (string)drv["S_NES_QUESTION_TITLE"];
				string NES_QUESTION_FLG = (string)drv["B_NES_QUESTION_FLAG"];
				string OTHER_QUESTION_FLG = (string)drv["B_OTH_QUESTION_FLAG"];
				string OPTION_TIME_FLG = (string)drv["B_OPTION_TIME"];
				string DISP_PRICE = (string)drv["N_DISP_PRICE"];
				string UNIT = (string)drv["S_PRICE_UNIT"];
				DataTable dt = new DataTable();

				System.Web.UI.WebControls.Label unitData = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitBd");
				System.Web.UI.WebControls.Label unitNum = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitNumValBd");
				if (COUNT_FLAG.Equals("2")) {
					if (unitData != null) {
						unitData.Text = UNIT;
						unitNum.Text = UNIT;
					}
				}

				Panel pnlOptionDispPrice = (Panel)e.Item.FindControl("pnlOptionDispPriceBd");
				if ("0".Equals(DISP_PRICE) && pnlOptionDispPrice != null) {
					pnlOptionDispPrice.Visible = false;
				}

				//自由入力欄があるかどうか
				if (NES_QUESTION_FLG.Equals("0")) {
					Panel pnlNesQuestion = (Panel)e.Item.FindControl("pnlNesQuestionBd");
					if (pnlNesQuestion != null)
						pnlNesQuestion.Visible = false;
				} else {
					Label lblNesQuestion = (Label)e.Item.FindControl("lblNesQuestionBd");
					if (lblNesQuestion != null)
						lblNesQuestion.Text = NES_QUESTION_TITLE;
				}

				//食事時間入力欄があるかどうか
				if (OPTION_TIME_FLG.Equals("0")) {
					Panel pnlOptionTime = (Panel)e.Item.FindControl("pnlOptionTimeBd");
					if (pnlOptionTime != null)
						pnlOptionTime.Visible = false;
				}
				//その他入力欄があるかどうか
				if (OTHER_QUESTION_FLG.Equals("0")) {
					Panel pnlOtherQuestion = (Panel)e.Item.FindControl("pnlOtherQuestionBd");
					if (pnlOtherQuestion != null)
						pnlOtherQuestion.Visible = false;
				}
			}
		}
		#endregion

		#region  内枠DataListのデータバインド（誕生日）
		/// <summary>
		/// DataList twin of InDataBoundBirthRepeater for dlBirthdayFirst, with identical lookups
		/// and rules.
		/// </summary>
		private void InDataBoundBirth(object sender, DataListItemEventArgs e) {
			System.Diagnostics.Debug.WriteLine(e.Item.ClientID);
			if (e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem) {
				DataRowView drv = (DataRowView)e.Item.DataItem;
				string OPTION_ID = (string)drv["N_OPTION_ID"];
				string COUNT_FLAG = (string)drv["B_COUNT_FLAG"];
				string NES_QUESTION_TITLE = (string)drv["S_NES_QUESTION_TITLE"];
				string NES_QUESTION_FLG = (string)drv["B_NES_QUESTION_FLAG"];
				string OTHER_QUESTION_FLG = (string)drv["B_OTH_QUESTION_FLAG"];
				string OPTION_TIME_FLG = (string)drv["B_OPTION_TIME"];
				string DISP_PRICE = (string)drv["N_DISP_PRICE"];
				string UNIT = (string)drv["S_PRICE_UNIT"];
				DataTable dt = new DataTable();

				System.Web.UI.WebControls.Label unitData = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitBd");
				System.Web.UI.WebControls.Label unitNum = (System.Web.UI.WebControls.Label)e.Item.FindControl("lblUnitNumValBd");
				if (COUNT_FLAG.Equals("2")) {
					if (unitData != null) {
						unitData.Text = UNIT;
						unitNum.Text = UNIT;
					}

				}

				Panel pnlOptionDispPrice = (Panel)e.Item.FindControl("pnlOptionDispPriceBd");
				if ("0".Equals(DISP_PRICE) && pnlOptionDispPrice != null) {
					pnlOptionDispPrice.Visible = false;
				}

				//自由入力欄があるかどうか
				if (NES_QUESTION_FLG.Equals("0")) {
					Panel pnlNesQuestion = (Panel)e.Item.FindControl("pnlNesQuestionBd");
					if (pnlNesQuestion != null)
						pnlNesQuestion.Visible = false;
				} else {
					Label lblNesQuestion = (Label)e.Item.FindControl("lblNesQuestionBd");
					if (lblNesQuestion != null)
						lblNesQuestion.Text = NES_QUESTION_TITLE;
				}

				//食事時間入力欄があるかどうか
				if (OPTION_TIME_FLG.Equals("0")) {
					Panel pnlOptionTime = (Panel)e.Item.FindControl("pnlOptionTimeBd");
					if (pnlOptionTime != null)
						pnlOptionTime.Visible = false;
				}
				//その他入力欄があるかどうか
				if (OTHER_QUESTION_FLG.Equals("0")) {
					Panel pnlOtherQuestion = (Panel)e.Item.FindControl("pnlOtherQuestionBd");
					if (pnlOtherQuestion != null)
						pnlOtherQuestion.Visible = false;
				}
			}
		}
		#endregion

		#region  オプション変更完了画面へ進む
		/// <summary>
		/// Runs on the btNext postback once the confirm dialog is accepted. It relies only on the
		/// hidden labels, because Page_Load does not rebind on postbacks.
		/// </summary>
		private void btNext_Click(object sender, System.EventArgs e) {

			//有効期限を取得
			string limitTime = hdnLimitTime.Text;
			//有効期限を過ぎていればエラー画面へ遷移
			DateTime lt = DateTime.Parse(limitTime);
			// hdnLimitTime must hold text that DateTime.Parse accepts. A limit earlier than the
			// server's current time redirects to the error page, and because Response.Redirect
			// ends the request by default, the transfer below is not reached.
			if (lt < DateTime.Now)
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30007=");

			//Hiddenから取り出す
			string tmpFormReserve = hdnFormReserve.Text;
			FormReserveSerializer seria = new FormReserveSerializer();
			// _arg becomes the deserialized copy of what ExecBind stored, and _reserveno is then
			// filled from hdnReserveNo. Both are set before Server.Transfer, which keeps this page
			// as Context.Handler, so they are reachable from OptionChgComp.aspx.
			_arg = seria.Deserialize(tmpFormReserve);
			_arg.Dump();
			// 上位画面から取得するデータ
			_reserveno = this.hdnReserveNo.Text;

			//次の画面へ
			Server.Transfer("OptionChgComp.aspx");
		}
		#endregion
	}
}
