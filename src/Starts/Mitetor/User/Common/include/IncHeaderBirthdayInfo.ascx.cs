/*
 * Shows a birthday notice to a signed-in member on the first request of a page. Page_Load reads
 * the member ID, names and birth date from session. getNextBirthDay turns the birth date into its
 * next occurrence on or after today. The panel pnlOn is shown with the name and a day count only
 * when that occurrence falls within 21 days; otherwise, or when the session lacks a member ID or
 * birth date, the panel is hidden.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	///		IncHeaderBirthdayInfo の概要の説明です。
	/// </summary>
	public class IncHeaderBirthdayInfo : System.Web.UI.UserControl
	{
		protected System.Web.UI.WebControls.Label lblName;
		protected System.Web.UI.WebControls.Panel pnlOn;
		protected System.Web.UI.WebControls.Label lblAfterDay;
	
		private void Page_Load(object sender, System.EventArgs e)
		{
			if( !IsPostBack ) 
			{
				string strMemberId = (string)Session["SSMEMBERID"];
				if ( strMemberId != null && Session["SSMEMBERBIRTHDAY"] != null )
				{
					string strlName = (string)Session["SSMEMBERLNAME"];
					string strfName = (string)Session["SSMEMBERFNAME"];
					// Unboxing cast: SSMEMBERBIRTHDAY must hold a DateTime or this throws; only
					// its month and day are used.
					DateTime memberBirthDay = (DateTime)Session["SSMEMBERBIRTHDAY"];

					DateTime thisYearOfMemberBirth = getNextBirthDay(memberBirthDay);
					DateTime after21Day = DateTime.Today.AddDays(21);
					
					// Since the next birthday is never before today, this covers 0 to 21 days
					// ahead: a birthday 21 days away equals after21Day and is shown, while one 22
					// days away is hidden.
					if ( after21Day >= thisYearOfMemberBirth) 
					{
						lblName.Text = strlName + " " + strfName;
						lblAfterDay.Text = Starts.Mitetor.Common.User.Utility.dateDiff(System.DateTime.Today.ToString("yyyy/MM/dd"),
							thisYearOfMemberBirth.ToString("yyyy/MM/dd")).ToString();
						pnlOn.Visible = true;
					} 
					else
					{
						pnlOn.Visible = false;
					}
				}
				else
				{
					pnlOn.Visible = false;
				}
			}
		}

		#region Web フォーム デザイナで生成されたコード
		/// <summary>
		/// コントロールのインスタンス化
		/// </summary>
		protected override void OnInit(EventArgs e)
		{
			//
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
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
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
		
		#region 指定した誕生日の、次に来る誕生日を計算
		/// <summary>
		/// 指定した誕生日から、次に来る誕生日を計算し返します。
		/// </summary>
		/// <param name="target">誕生日</param>
		/// <returns>次に来るその人の誕生日</returns>
		private DateTime getNextBirthDay(DateTime target)
		{
			DateTime result;

			int year = DateTime.Today.Year;
			DateTime forBirthDay = new DateTime(year, target.Month, Math.Min(target.Day, DateTime.DaysInMonth(year, target.Month)));

			// 本日誕生日を過ぎてる場合は来年
			// 翌年の誕生日に設定
			if (DateTime.Today > forBirthDay)
			{
				year++;
				forBirthDay = new DateTime(year, target.Month, Math.Min(target.Day, DateTime.DaysInMonth(year, target.Month)));
			}

			result = forBirthDay;
			
			return result;
		}
		#endregion
	}
}
