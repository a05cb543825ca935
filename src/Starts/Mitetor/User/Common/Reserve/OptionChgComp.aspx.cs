/*
 * Completion step of an option change on a reservation. On the first request, reached by
 * Server.Transfer from OptionChgConf, it takes that page's FormReserve and reservation number.
 * ExecBind then builds a DataSet of RESERVE, OPTION and BIRTHDAY tables and sends it with the
 * number to Reserve.UpdateOption. Either of two known failure strings sends the user to the error
 * page. A missing session header kind redirects to the site root, and the button transfers to
 * ReserveInfo.aspx.
 */
using System;
using System.Data;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using Torlato.Mitetor.User.Common.Reserve;

using System.Configuration;

namespace Starts.Mitetor.User.Common.Reserve
{
	/// <summary>
	/// OptionChgComp の概要の説明です。
	/// </summary>
	public class OptionChgComp : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblFacilityName;
		protected System.Web.UI.WebControls.Label lblReserveNo;
		protected System.Web.UI.WebControls.Button btnReserveConf;
		protected System.Web.UI.WebControls.HyperLink hlCom;
		protected System.Web.UI.WebControls.HyperLink hlEmail;

		/// <summary>
		/// 確認画面から引き継いだ予約情報
		/// </summary>
		public FormReserve _arg = new FormReserve();
	
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Response.Redirect ends the response here, so ExecBind never calls ToString on a
			// missing header kind.
			if(Session["SSHEADKIND"]==null)
				Response.Redirect("http://www.travel-site.example/");

			if(!IsPostBack)
			{
				if(Context.Handler is OptionChgConf)
				{
					OptionChgConf conf = (OptionChgConf)Context.Handler;
					_arg = conf._arg;
					lblReserveNo.Text = conf._reserveno;
					_arg.Dump();

					// A false result means UpdateOption reported one of the two failure strings.
					// The header kind is checked again before choosing a destination.
					if(!ExecBind())
					{
						if(Session["SSHEADKIND"]==null)
							Response.Redirect("http://www.travel-site.example/");
						else
							Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
					}
				}
				else
				{
					// Reached when the page is requested directly instead of through a transfer
					// from OptionChgConf.
					Server.Transfer(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}
			}
		}

		/// <summary>
		/// Returns false only for the two failure strings compared at the end; every other return
		/// value from UpdateOption counts as success.
		/// </summary>
		private bool ExecBind()
		{
			int k,l;
			int j;
			string strHeadKind = Session["SSHEADKIND"].ToString();
			DateTime dtReserveDate;
						
			// Kinds other than "H", "O" and "R" leave the link as the markup sets it.
			if(strHeadKind.Equals("H")){
				hlEmail.NavigateUrl = "mailto:hotel@travel-site.example";
				hlEmail.Text = "hotel@travel-site.example";
			}else if(strHeadKind.Equals("O")||strHeadKind.Equals("R")){
				hlEmail.NavigateUrl = "mailto:onsen@travel-site.example";
				hlEmail.Text = "onsen@travel-site.example";
			}

			
			//送られて来た日付の処理
			//*** 日付の管理方法が統一されていないため、場当たり的な処理
			if(_arg.formbase.D_RESERVE_DATE.Length==8){
				// An 8-character value is read as yyyyMMdd: characters 0-3 are the year, 4-5 the
				// month and 6-7 the day. Any other length goes to DateTime.Parse with the current
				// culture, which throws on text it cannot read.
				string buffer = _arg.formbase.D_RESERVE_DATE;
				dtReserveDate = new DateTime(
											Int32.Parse(buffer.Substring(0,4)),
											Int32.Parse(buffer.Substring(4,2)),
											Int32.Parse(buffer.Substring(6,2)));
			}else{
				dtReserveDate = DateTime.Parse(_arg.formbase.D_RESERVE_DATE);
			}




			Starts.Mitetor.TravelBusiness.Reserve rsv = new Starts.Mitetor.TravelBusiness.Reserve();

			

			//SIPへ渡すデータセットを作成--------------------------------
			DataTable dtReserve = new DataTable("RESERVE");					
			// The RESERVE table gets a single row carrying the member id and the user type "U".
			dtReserve.Columns.Add( new DataColumn("RESERVE_S_UPDATE_USER_ID",typeof(string)) );
			dtReserve.Columns.Add( new DataColumn("RESERVE_S_UPDATE_USER_TYPE",typeof(string)) );
			
			DataTable dtOption = new DataTable("OPTION");
			dtOption.Columns.Add( new DataColumn("OPTION_S_LODGING_DATE",typeof(string)) );
			dtOption.Columns.Add( new DataColumn("OPTION_N_OPTION_ID",typeof(int)) );
			dtOption.Columns.Add( new DataColumn("OPTION_N_COUNT",typeof(int)) );
			dtOption.Columns.Add( new DataColumn("OPTION_S_RESERVATION_TIME",typeof(string)) );
			dtOption.Columns.Add( new DataColumn("OPTION_S_SUB_QUESTION_ANSWER",typeof(string)) );
			dtOption.Columns.Add( new DataColumn("OPTION_S_OTHERS_ANSWER",typeof(string)) );
			
			DataTable dtBirthday = new DataTable("BIRTHDAY");
			dtBirthday.Columns.Add( new DataColumn("BIRTHDAY_N_COUNT",typeof(int)) );
			dtBirthday.Columns.Add( new DataColumn("BIRTHDAY_N_OPTION_ID",typeof(int)) );
			dtBirthday.Columns.Add( new DataColumn("BIRTHDAY_S_LODGING_DATE",typeof(string)) );
			dtBirthday.Columns.Add( new DataColumn("BIRTHDAY_S_OTHERS_ANSWER",typeof(string)) );
			dtBirthday.Columns.Add( new DataColumn("BIRTHDAY_S_RESERVATION_TIME",typeof(string)) );
			dtBirthday.Columns.Add( new DataColumn("BIRTHDAY_S_SUB_QUESTION_ANSWER",typeof(string)) );
			
			//RESERVEテーブルレコード
			DataRow drReserve = dtReserve.NewRow();

			drReserve["RESERVE_S_UPDATE_USER_ID"] = _arg.formbase.S_MEMBER_ID;
			drReserve["RESERVE_S_UPDATE_USER_TYPE"] = "U";
			dtReserve.Rows.Add(drReserve);

			//OPTIONテーブルレコード
			int roomNumCount = _arg.reserveOptionList.Count;
			// Adds one OPTION row for every option of every room entry. Each row takes its room's
			// check-in date as the lodging date.
			for (k = 0 ;k < roomNumCount;k++)
			{
				FormReserveOption formReserveOption = _arg.getReserveOption(k);
				int optionNumCount = formReserveOption.formOptionList.Count;
				for (l=0;l<optionNumCount;l++)
				{
					FormOption formOption = formReserveOption.getOption(l);
					DataRow drOption = dtOption.NewRow();
					drOption["OPTION_S_LODGING_DATE"] = formReserveOption.D_CHECKIN_DATE;
					// Int32.Parse throws on empty or non-numeric ids and counts.
					drOption["OPTION_N_OPTION_ID"] = Int32.Parse(formOption.N_OPTION_ID);
					drOption["OPTION_N_COUNT"] = Int32.Parse(formOption.N_RESERVE_NUM);
					drOption["OPTION_S_RESERVATION_TIME"] = formOption.S_OPTION_TIME_TEXT;
					drOption["OPTION_S_SUB_QUESTION_ANSWER"] = formOption.S_NES_QUESTION_TEXT;
					// Commas in the free answer are replaced with a full-width slash, so the
					// stored text contains no commas.
					drOption["OPTION_S_OTHERS_ANSWER"] = formOption.S_OTHER_QUESTION_TEXT.Replace(",","／");
					dtOption.Rows.Add(drOption);
				}
			}

			//BIRTHDAYテーブルレコード
			int birthDayNumCount = _arg.birthdayOptionList.Count;
			for (j=0;j<birthDayNumCount;j++)
			{
				FormOption formOption = _arg.getBridtdayOption(j);
				DataRow drBirthday = dtBirthday.NewRow();
				// Every birthday row uses the reservation date from formbase in yyyy/MM/dd form,
				// not a per-room date.
				drBirthday["BIRTHDAY_S_LODGING_DATE"] = dtReserveDate.ToString("yyyy/MM/dd");
				drBirthday["BIRTHDAY_N_OPTION_ID"] = Int32.Parse(formOption.N_OPTION_ID);
				drBirthday["BIRTHDAY_N_COUNT"] = Int32.Parse(formOption.N_RESERVE_NUM);
				drBirthday["BIRTHDAY_S_RESERVATION_TIME"] = formOption.S_OPTION_TIME_TEXT;
				drBirthday["BIRTHDAY_S_SUB_QUESTION_ANSWER"] = formOption.S_NES_QUESTION_TEXT;
				drBirthday["BIRTHDAY_S_OTHERS_ANSWER"] = formOption.S_OTHER_QUESTION_TEXT.Replace(",","／");
				dtBirthday.Rows.Add(drBirthday);
	
			}
						
			DataSet ds = new DataSet();
			ds.Tables.Add(dtReserve);
			ds.Tables.Add(dtOption);
			ds.Tables.Add(dtBirthday);
			//オプションプランの変更をSIPへ渡す

			//SIPへ渡すデータセットを作成--------------------------------

			//予約チェック
			//在庫チェック
			string rt = rsv.UpdateOption(lblReserveNo.Text, ds);

			// Set before the result check, so the label is filled even when the update fails.
			lblFacilityName.Text = _arg.formbase.S_FACILITY_NAME;
			
			// The result is compared as exact text, so any change in wording makes that outcome
			// count as success.
			if(rt.Equals("予約状態が｢予約中｣｢宿泊済｣以外のため、オプション変更処理を行わなかった")){
				//SIPProject/Reserve.csのコメント参照


				return false;
			}else if(rt.Equals("在庫不足のため予約変更失敗")){
				return false;
			}

			return true;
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
		/// デザイナ サポートに必要なメソッドです。コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{    
			this.btnReserveConf.Click += new System.EventHandler(this.btnReserveConf_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void btnReserveConf_Click(object sender, System.EventArgs e)
		{
			// Returns to the reservation information page.
			Server.Transfer("ReserveInfo.aspx");
		}

	}
}
