/*
 * Collects guest details, check-in time, travel means and the plan's free questions for a booking
 * whose stay was chosen on ReserveLodgRoomResv, then transfers to ReserveSecond. The first load
 * takes the FormReserve from that page, prefills the member's name and fills the job list. It then
 * builds the check-in times and question rows from the plan record, and stores the FormReserve as
 * Base64 text in a label that view state keeps. On Next the object is rebuilt from that text,
 * validated, filled from the inputs and left in the public _arg field for the next page.
 */
using System;
using System.Configuration;
using System.Data;
using System.Web.UI.WebControls;
using Starts.Mitetor.Common.User;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.Reserve
{
	/// <summary>
	/// 予約：宿泊者情報・チェックイン時刻・交通手段・プランの質問の入力（宿泊内容の選択の次、オプションの選択の前）
	/// </summary>
	public class ReserveFirst : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblFacilityName;
		protected System.Web.UI.WebControls.Label lblPlanName;
		protected System.Web.UI.WebControls.TextBox tbLastName;
		protected System.Web.UI.WebControls.TextBox tbFirstName;
		protected System.Web.UI.WebControls.TextBox tbLastNamePron;
		protected System.Web.UI.WebControls.TextBox tbFirstNamePron;
		protected System.Web.UI.WebControls.TextBox tbTel1;
		protected System.Web.UI.WebControls.TextBox tbTel2;
		protected System.Web.UI.WebControls.TextBox tbTel3;
		protected System.Web.UI.WebControls.TextBox tbZip1;
		protected System.Web.UI.WebControls.TextBox tbZip2;
		protected System.Web.UI.WebControls.TextBox tbAddress1;
		protected System.Web.UI.WebControls.TextBox tbAddress2;
		protected System.Web.UI.WebControls.TextBox tbAddress3;
		protected System.Web.UI.WebControls.TextBox tbAddress4;
		protected System.Web.UI.WebControls.TextBox tbAge;
		protected System.Web.UI.WebControls.RadioButtonList rblSex;
		protected System.Web.UI.WebControls.DropDownList ddJob;
		protected System.Web.UI.WebControls.TextBox tbEmail;
		protected System.Web.UI.WebControls.DropDownList ddCheckinTime;
		protected System.Web.UI.WebControls.RadioButtonList rblTraffic;
		protected System.Web.UI.WebControls.CheckBox cbDmMail;
		protected System.Web.UI.WebControls.CheckBox cbDmPostal;
		protected System.Web.UI.WebControls.Repeater rpQuestion;
		protected System.Web.UI.WebControls.Label lblError;
		/// <summary>
		/// Serves as the store for the Base64 FormReserve; its Text survives postbacks through view
		/// state and is the only carrier of the booking between requests.
		/// </summary>
		protected System.Web.UI.WebControls.Label hdnFormReserve;
		protected System.Web.UI.WebControls.Button btNext;

		/// <summary>引数情報</summary>
		public FormReserve _arg = new FormReserve();

		private void Page_Load(object sender, System.EventArgs e)
		{
			if (Session["SSHEADKIND"] == null)
			{
				Response.Redirect("http://www.travel-portal.example/");
			}
			if (!IsPostBack)
			{
				if (Context.Handler is ReserveLodgRoomResv)
				{
					// Takes the previous page's object by reference; ExecBind serializes it, and
					// the Next click works on a fresh deserialized copy.
					_arg = ((ReserveLodgRoomResv)Context.Handler)._arg;
					ExecBind();
				}
				else
				{
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}
			}
		}

		private void ExecBind()
		{
			lblFacilityName.Text = _arg.formbase.S_FACILITY_NAME;
			lblPlanName.Text = _arg.formbase.S_PLAN_NAME;
			tbLastName.Text = Utility.ToStr(Session["SSMEMBERLNAME"]);
			tbFirstName.Text = Utility.ToStr(Session["SSMEMBERFNAME"]);

			ddJob.DataSource = new Misc().GetJobList();
			ddJob.DataBind();

			// チェックイン時刻：プランのチェックイン開始～終了を 30 分ごと
			DataTable plan = new Plan().GetDetail(int.Parse(_arg.formbase.N_PLAN_ID));
			// An unknown plan id that yields no rows makes Rows[0] throw IndexOutOfRangeException.
			DataRow pr = plan.Rows[0];
			DateTime from, to;
			// Empty or unparsable times fall back to 15:00 and 21:00 today; with those defaults
			// the loop below yields 13 entries, 15:00 through 21:00.
			if (!DateTime.TryParse(Utility.ToStr(pr["S_CHECKIN_FROM"]), out from)) from = DateTime.Today.AddHours(15);
			if (!DateTime.TryParse(Utility.ToStr(pr["S_CHECKIN_TO"]), out to)) to = DateTime.Today.AddHours(21);
			// The end time is inclusive. If from is later than to, the list stays empty,
			// SelectedIndex is -1, and btNext_Click stores the time as "".
			for (DateTime t = from; t <= to; t = t.AddMinutes(30)) ddCheckinTime.Items.Add(t.ToString("HH:mm"));

			DataTable questions = new DataTable();
			questions.Columns.Add("N_QUESTION_ID", typeof(string));
			questions.Columns.Add("S_QUESTION_NAME", typeof(string));
			// Checks S_FREE_QUESTION1 to 5 and keeps only non-empty ones, with the number as
			// N_QUESTION_ID; for example, questions 2 and 4 set give two rows with ids "2" and
			// "4". A missing column counts as empty.
			for (int i = 1; i <= 5; i++)
			{
				string q = plan.Columns.Contains("S_FREE_QUESTION" + i) ? Utility.ToStr(pr["S_FREE_QUESTION" + i]) : "";
				if (!"".Equals(q)) questions.Rows.Add(new object[] { i.ToString(), q });
			}
			rpQuestion.DataSource = questions;
			rpQuestion.DataBind();

			// Must run after _arg is assigned, because this text is the only copy of the booking
			// data that the Next click sees.
			hdnFormReserve.Text = new FormReserveSerializer().Serialize(_arg);
		}

		private void btNext_Click(object sender, System.EventArgs e)
		{
			// Rebuilds the booking from the stored text, because _arg was recreated as an empty
			// FormReserve for this request.
			_arg = new FormReserveSerializer().Deserialize(hdnFormReserve.Text);

			// 必須項目
			if (tbLastName.Text.Trim() == "" || tbFirstName.Text.Trim() == "" || tbTel1.Text.Trim() == "" || tbEmail.Text.Trim() == ""
				|| rblTraffic.SelectedIndex < 0)
			{
				// Only last name, first name, the first phone part, email and a travel choice are
				// required; every other field may be blank.
				lblError.Text = "必須項目（氏名・電話番号・メールアドレス・交通手段）を入力してください。";
				return;
			}

			FormMember m = _arg.formmember;
			m.S_LASTNAME = tbLastName.Text.Trim();
			m.S_FIRSTNAME = tbFirstName.Text.Trim();
			m.S_LASTNAME_PRON = tbLastNamePron.Text.Trim();
			m.S_FIRSTNAME_PRON = tbFirstNamePron.Text.Trim();
			m.S_TEL1 = tbTel1.Text.Trim();
			m.S_TEL2 = tbTel2.Text.Trim();
			m.S_TEL3 = tbTel3.Text.Trim();
			m.S_ZIP_CODE1 = tbZip1.Text.Trim();
			m.S_ZIP_CODE2 = tbZip2.Text.Trim();
			m.S_ADDRESS1 = tbAddress1.Text.Trim();
			m.S_ADDRESS2 = tbAddress2.Text.Trim();
			m.S_ADDRESS3 = tbAddress3.Text.Trim();
			m.S_ADDRESS4 = tbAddress4.Text.Trim();
			m.N_AGE = Utility.ToInt(tbAge.Text.Trim()).ToString();
			// Unselected radio and drop-down lists are stored as "" instead of reading
			// SelectedValue.
			m.B_SEX = rblSex.SelectedIndex < 0 ? "" : rblSex.SelectedValue;
			m.N_JOB_ID = ddJob.SelectedIndex < 0 ? "" : ddJob.SelectedValue;
			m.S_JOB_NAME = ddJob.SelectedIndex < 0 ? "" : ddJob.SelectedItem.Text;
			m.S_EMAIL = tbEmail.Text.Trim();
			// Flags are stored as the text "1" or "0".
			m.B_DM_MAIL = cbDmMail.Checked ? "1" : "0";
			m.B_DM_POSTAL = cbDmPostal.Checked ? "1" : "0";

			// 人数は宿泊内容の選択で入力したもの
			FormSupplement s = _arg.formsupplement;
			s.N_MEN_NUM = _arg.formbase.N_MEN_NUM;
			s.N_WOMEN_NUM = _arg.formbase.N_WOMEN_NUM;
			s.B_CHILD_FLAG = _arg.formbase.B_CHILD_FLAG;
			s.S_CHECKIN_TIME = ddCheckinTime.SelectedIndex < 0 ? "" : ddCheckinTime.SelectedValue;
			// SelectedItem is non-null here, because the required check returned early when no
			// travel means was chosen.
			s.N_TRAFFIC_ID = rblTraffic.SelectedValue;
			s.S_TRAFFIC_NAME = rblTraffic.SelectedItem.Text;
			// Reads the plan again on postback rather than keeping the first load's table; only
			// N_ROOM_ID is taken from it.
			DataTable plan = new Plan().GetDetail(int.Parse(_arg.formbase.N_PLAN_ID));
			s.N_ROOM_ID = Utility.ToInt(plan.Rows[0]["N_ROOM_ID"]).ToString();

			// プランの質問（N_ANSWER_ID は質問番号 1～5）
			_arg.questionList.Clear();
			// Each item needs hdnQuestionId and lblQuestion labels and a tbAnswer text box, or
			// FindControl returns null and the access throws. Blank answers are still added.
			foreach (RepeaterItem item in rpQuestion.Items)
			{
				FormQuestion q = new FormQuestion();
				q.N_QUESTION_ID = ((Label)item.FindControl("hdnQuestionId")).Text;
				q.S_QUESTION_NAME = ((Label)item.FindControl("lblQuestion")).Text;
				q.N_ANSWER_ID = q.N_QUESTION_ID;
				q.S_ANSWER_NAME = ((TextBox)item.FindControl("tbAnswer")).Text.Trim();
				_arg.addQuestion(q);
			}

			// Server.Transfer keeps this page as Context.Handler, so the next page can read the
			// filled _arg.
			Server.Transfer("ReserveSecond.aspx");
		}

		#region Web フォーム デザイナで生成されたコード
		override protected void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}

		private void InitializeComponent()
		{
			this.btNext.Click += new System.EventHandler(this.btNext_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
