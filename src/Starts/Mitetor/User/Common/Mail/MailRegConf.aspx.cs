/*
 * Confirmation step of a request-mail registration. On the first request, reached by
 * Server.Transfer from MailReg, it copies that page's values into fields and labels. It also hides
 * the panel of each address whose checkbox is off. On postback it reads the values back from those
 * labels and checkboxes, so the controls carry the data between requests. Page_Load runs before
 * the click handler, so the fields are filled before vCancel_Click builds one row per checked
 * address and passes it to RequestMail.Insert. When TestFlag is set, Insert is skipped. Afterwards
 * it transfers to MailRegComp.aspx, which reads FacilityName from this page.
 */
using System;
using System.Data;
using System.Web;
using System.Configuration;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.User.Common;
//web.configの値取得
using System.Configuration;

namespace Starts.Mitetor.User.Common.Mail
{
	/// <summary>
	/// MailRegConf の概要の説明です。
	/// </summary>
	public class MailRegConf : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label lblName;
		protected System.Web.UI.WebControls.Label lblPlanName;
		protected System.Web.UI.WebControls.Label lblCheckInDate;
		protected System.Web.UI.WebControls.Label lblPerson;
		protected System.Web.UI.WebControls.Label lblFacilityName;
		protected System.Web.UI.HtmlControls.HtmlForm Form1;
		protected System.Web.UI.WebControls.Button vCancel;
		protected System.Web.UI.WebControls.Panel pnlEmail;
		protected System.Web.UI.WebControls.Panel pnlMobileEmail;

		protected string uniqueId;
		protected string planId;
		protected string checkIn;
		protected string name;
		protected string  mailAddress;
		protected string mobilemailAddress ;    
		protected string  person;
		protected bool mailaddresschk;
		protected bool mobilemailaddresschk;

		/// <summary>
		/// テスト時のみTrue
		/// </summary>
		bool FLAG_TEST = Convert.ToBoolean(ConfigurationSettings.AppSettings["TestFlag"]);
		/// <summary>
		/// Holds the id from the last insert, or 1 in test mode. With both addresses checked, the
		/// mobile insert overwrites the value from the PC insert.
		/// </summary>
		protected int requestMailId ;
		protected System.Web.UI.WebControls.Label lblPlanID;

		/// <summary>
		/// 新着メール
		/// </summary>
		protected Int32 categoryId;

		// 施設名
		string facilityName = string.Empty;

		/// <summary>
		/// Read by MailRegComp through Context.Handler after the transfer. Page_Load sets the
		/// backing field on both the first request and postbacks, so it is filled when the button
		/// handler transfers.
		/// </summary>
		public string FacilityName{
			get {
				return facilityName;
			}
		}
	protected System.Web.UI.WebControls.Label lblMobileEmail;
	protected System.Web.UI.WebControls.Label lblEmail;
	protected System.Web.UI.WebControls.CheckBox chkmailaddresschk;
	protected System.Web.UI.WebControls.CheckBox chkMobilemailaddresschk;
	
		
		private void Page_Load(object sender, System.EventArgs e)
		{
			//新着メール
			string strHeaderKind = Convert.ToString(Session["SSHEADKIND"]);

			switch (strHeaderKind)
			{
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

			if(!IsPostBack)
			{
				//MailRegではボタンの動作をさせる
				if(Context.Handler is MailReg)
				{
					//情報を引継ぎ
					MailReg mailReg = (MailReg)Context.Handler;
				
					facilityName = mailReg.FacilityName;
					this.lblFacilityName.Text = facilityName;

					checkIn = mailReg.CheckIn;
					this.lblCheckInDate.Text = checkIn;

					planId = mailReg.PlanId;
					this.lblPlanID.Text = planId;

					this.lblPlanName.Text = mailReg.PlanName; 

					name = mailReg.Name;
					this.lblName.Text = name;
					mailaddresschk = mailReg.MailAddressChk;

					this.chkmailaddresschk.Checked = mailaddresschk;
					// Hides the PC address panel when it was not chosen on MailReg; the checkbox
					// keeps the choice for the postback.
					if(!mailaddresschk)
						this.pnlEmail.Visible = false;

					mobilemailaddresschk = mailReg.MobileMailAddressChk;
					this.chkMobilemailaddresschk.Checked = mobilemailaddresschk;
					if(!mobilemailaddresschk)
						this.pnlMobileEmail.Visible = false;
			
					mailAddress = mailReg.MailAddress;
					this.lblEmail.Text = mailAddress;
					mobilemailAddress = mailReg.MobileMailAddress;
					this.lblMobileEmail.Text = mobilemailAddress;

					person = mailReg.Person;
					this.lblPerson.Text = person;
				}
			}
			else
			{
				// Page fields are not kept between requests, so each postback rebuilds them from
				// the labels and checkboxes. Without this, vCancel_Click would find empty fields
				// and no checked address.
				facilityName = this.lblFacilityName.Text;
				planId = this.lblPlanID.Text;
				checkIn = this.lblCheckInDate.Text;
				name = this.lblName.Text;
				mailAddress = this.lblEmail.Text;
				mobilemailAddress = this.lblMobileEmail.Text;
				person = this.lblPerson.Text;
				mailaddresschk = this.chkmailaddresschk.Checked;
				mobilemailaddresschk = this.chkMobilemailaddresschk.Checked;
			};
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
			this.vCancel.Click += new System.EventHandler(this.vCancel_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		/// <summary>
		/// Despite its name, this handler performs the registration. It inserts one request-mail
		/// row for each checked address, PC and mobile separately, and then moves to the completion
		/// page. With neither box checked, it inserts nothing but still transfers.
		/// </summary>
		private void vCancel_Click(object sender, System.EventArgs e)
		{
			RequestMail requestMail = new RequestMail();
			if(mailaddresschk)
			{	
				DataTable dt = new DataTable();
	
				dt.Columns.Add(new DataColumn("S_UNIQUE_ID",typeof(string)));	
				dt.Columns.Add(new DataColumn("N_PLAN_ID",typeof(int)));
				dt.Columns.Add(new DataColumn("D_REQUEST_DATE",typeof(DateTime)));
				dt.Columns.Add(new DataColumn("S_NAME",typeof(string)));
				dt.Columns.Add(new DataColumn("S_EMAIL",typeof(string)));
				dt.Columns.Add(new DataColumn("S_PERSON",typeof(string)));
				dt.Columns.Add(new DataColumn("S_MAIL_TARGET",typeof(string)));
			
				// The row expects SSMEMBERID in session and a numeric planId. checkIn is a string
				// assigned to a DateTime column, so the DataRow converts it, and text that cannot
				// be parsed throws.
				DataRow dr = dt.NewRow();
												
				//会員ID　ＰＣのみに送るため‘U’を入れる
				uniqueId =Session["SSMEMBERID"].ToString();		
				dr["S_UNIQUE_ID"] = uniqueId;

				//プランID
				dr["N_PLAN_ID"] = int.Parse(planId);
			
				//ご利用日
				dr["D_REQUEST_DATE"] = checkIn;

				//Ｅメール御希望者
				dr["S_NAME"] = name;
			
				//キャンセル待ちに入れた人数
				dr["S_PERSON"] = person;
			
				//メールアドレス
				dr["S_EMAIL"] = mailAddress;

				// The char is stored as the string "U" because the column is typed string.
				dr["S_MAIL_TARGET"] = 'U';

				dt.Rows.Add(dr);
				//DataAccessにて、配額中メールSPに渡して挿入処理を行う
				if(FLAG_TEST==false) requestMailId = requestMail.Insert(dt);
					else requestMailId = 1;
				
			}
			//モバイルにもメールを送る

			if(mobilemailaddresschk)
			{	
				// The mobile row uses the same columns minus S_MAIL_TARGET, so this table carries
				// no mail target value.
				DataTable dt = new DataTable();
	
				dt.Columns.Add(new DataColumn("S_UNIQUE_ID",typeof(string)));	
				dt.Columns.Add(new DataColumn("N_PLAN_ID",typeof(int)));
				dt.Columns.Add(new DataColumn("D_REQUEST_DATE",typeof(DateTime)));
				dt.Columns.Add(new DataColumn("S_NAME",typeof(string)));
				dt.Columns.Add(new DataColumn("S_EMAIL",typeof(string)));
				dt.Columns.Add(new DataColumn("S_PERSON",typeof(string)));
			
				DataRow dr = dt.NewRow();
												
				//会員ID
				uniqueId =Session["SSMEMBERID"].ToString();				
				
				dr["S_UNIQUE_ID"] = uniqueId;

				//プランID
				dr["N_PLAN_ID"] = int.Parse(planId);
			
				//ご利用日
				dr["D_REQUEST_DATE"] = checkIn;

				//Ｅメール御希望者
				dr["S_NAME"] = name;
			
				//キャンセル待ちに入れた人数
				dr["S_PERSON"] = person;
			
				//メールアドレス
				dr["S_EMAIL"] = mobilemailAddress;
				
				dt.Rows.Add(dr);
				//DataAccessにて、配額中メールSPに渡して挿入処理を行う
				if(FLAG_TEST==false) requestMailId = requestMail.Insert(dt);
				else requestMailId = 1;
				
			}
			// After Server.Transfer, Context.Handler on the target is this page, which lets
			// MailRegComp read FacilityName.
			Server.Transfer("MailRegComp.aspx");
		}
	}

}
