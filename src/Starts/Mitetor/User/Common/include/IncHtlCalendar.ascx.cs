/*
 * Renders the month of StartDay as an HTML table. Days from today onward, with today shifted by
 * SystemSetup's OZDate hours, link back to LinkAddress with a paraD parameter, and the cell
 * matching SelectDate is marked. Callers set the three properties before GetCalendarHtml runs.
 */
using System;
using System.Text;
using System.Web;
using System.Web.UI;

using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	/// 一か月のカレンダー。StartDay の月を表示し、営業日付以降の日を LinkAddress?paraD=yyyy/MM/dd へリンクする。
	/// SelectDate (yyyy/MM/dd) の日は強調する。IncHtlSrchCalInfo・IncOZPlanCalendar が三か月並べる。
	/// </summary>
	public class IncHtlCalendar : System.Web.UI.UserControl
	{
		private string strLinkAddress = "";
		private DateTime dtStartDay = DateTime.Now;
		private string strSelectDate;

		public string LinkAddress
		{
			get { return strLinkAddress; }
			set { strLinkAddress = value; }
		}

		public DateTime StartDay
		{
			get { return dtStartDay; }
			set { dtStartDay = value; }
		}

		public string SelectDate
		{
			get { return strSelectDate; }
			set { strSelectDate = value; }
		}

		protected string GetCalendarHtml()
		{
			// Shifting by OZDate hours before taking the date moves the day boundary; for example,
			// an OZDate of -5 at 03:00 still counts as the previous day.
			DateTime today = DateTime.Now.AddHours(new SystemSetup().OZDate).Date;
			DateTime first = new DateTime(dtStartDay.Year, dtStartDay.Month, 1);
			// Appends with & if LinkAddress already has a query string, else with ?, so
			// "plan.aspx?id=3" becomes "plan.aspx?id=3&paraD=yyyy/MM/dd".
			string sep = strLinkAddress.IndexOf('?') >= 0 ? "&" : "?";
			StringBuilder sb = new StringBuilder();
			sb.Append("<table class=\"cal\"><tr><th colspan=\"7\">" + first.ToString("yyyy年M月") + "</th></tr>");
			sb.Append("<tr><td>日</td><td>月</td><td>火</td><td>水</td><td>木</td><td>金</td><td>土</td></tr><tr>");
			// Pads with empty cells up to the first weekday, since DayOfWeek counts Sunday as 0
			// and the header starts on Sunday; a month starting on Wednesday gets 3 blanks.
			for (int i = 0; i < (int)first.DayOfWeek; i++) sb.Append("<td></td>");
			for (DateTime d = first; d.Month == first.Month; d = d.AddDays(1))
			{
				// A new row starts on each Sunday after the first day; the last row is left short,
				// without trailing blank cells.
				if (d.DayOfWeek == DayOfWeek.Sunday && d != first) sb.Append("</tr><tr>");
				string day = d.ToString("yyyy/MM/dd");
				// Compared as text, so SelectDate must use the same yyyy/MM/dd format with zero
				// padding; an unpadded value never matches.
				sb.Append(day == strSelectDate ? "<td class=\"sel\">" : "<td>");
				// Past days are plain text; today and later days are links, with the whole URL
				// attribute-encoded.
				if (d < today)
					sb.Append(d.Day);
				else
					sb.Append("<a href=\"" + HttpUtility.HtmlAttributeEncode(strLinkAddress + sep + "paraD=" + day) + "\">" + d.Day + "</a>");
				sb.Append("</td>");
			}
			sb.Append("</tr></table>");
			return sb.ToString();
		}
	}
}
