using System;
using System.Web.UI;

namespace Starts.Mitetor.User.Common.Mail
{
	/// <summary>
	/// 空室お知らせメールの案内ページ（MailRegComp の戻り先）。
	/// 空室カレンダー（Rsvlist）へ Server.Transfer するとき、施設・人数・プラン・プラン種別・宿泊日を渡す。
	/// </summary>
	public class MailInfo : System.Web.UI.Page
	{
		public string FacilityId = "";
		public string PersonNum = "";
		public string PlanID = "";
		public string PlanCategory = "";
		public string CheckInDate = "";
	}
}
