// 詳細検索(HotelSearch)の月カレンダー。StartDay の月を表示し、日付は表示中のページへ ?paraD=yyyy/MM/dd で戻す。
using System;
using System.Text;
using System.Web;
using System.Web.UI;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	///		IncSrchlCal の概要の説明です。
	/// </summary>
	public class IncSrchlCal : System.Web.UI.UserControl
	{
		private DateTime m_startDay = DateTime.Now;
		public DateTime StartDay
		{
			get { return this.m_startDay; }
			set { this.m_startDay = value; }
		}

		/// <summary>
		/// Unlike IncHtlCalendar, there is no selected-day highlight and no configurable link
		/// target.
		/// </summary>
		protected string GetCalendarHtml()
		{
			SystemSetup sysOZDate = new SystemSetup();
			// Applies the same OZDate shift as IncHtlCalendar, so only days from that shifted date
			// onward are linked.
			DateTime today = DateTime.Now.AddHours(sysOZDate.OZDate).Date;
			DateTime first = new DateTime(m_startDay.Year, m_startDay.Month, 1);
			StringBuilder sb = new StringBuilder();
			sb.Append("<table class=\"cal\"><tr><th colspan=\"7\">" + first.ToString("yyyy年M月") + "</th></tr>");
			sb.Append("<tr><td>日</td><td>月</td><td>火</td><td>水</td><td>木</td><td>金</td><td>土</td></tr><tr>");
			// Leading blank cells by weekday, with Sunday first, as in IncHtlCalendar.
			for (int i = 0; i < (int)first.DayOfWeek; i++) sb.Append("<td></td>");
			for (DateTime d = first; d.Month == first.Month; d = d.AddDays(1))
			{
				if (d.DayOfWeek == DayOfWeek.Sunday && d != first) sb.Append("</tr><tr>");
				// Links rebuild the current page path with paraD as the sole query parameter, so
				// other query values on the current URL are not carried over.
				if (d < today)
					sb.Append("<td>" + d.Day + "</td>");
				else
					sb.Append("<td><a href=\"" + Request.Path + "?paraD=" + d.ToString("yyyy/MM/dd") + "\">" + d.Day + "</a></td>");
			}
			sb.Append("</tr></table>");
			return sb.ToString();
		}
	}
}
