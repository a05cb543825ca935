/*
 * Turns DayOfWeek names into index numbers and short Japanese weekday labels, and takes the hour
 * part out of an HHMM time string.
 */
using System;

namespace Starts.Mitetor.Common.User
{
	public partial class Utility
	{
		static readonly string[] weekDayNamesSM = { "日", "月", "火", "水", "木", "金", "土" };

		/// <summary>DayOfWeek の名前（"Sunday" など）から 0（日）～6（土）</summary>
		public static int getWeekDayNameInt(string dayOfWeek)
		{
			// Enum.Parse is case-sensitive and throws ArgumentException on an unknown name; Sunday
			// gives 0 because DayOfWeek starts there.
			return (int)Enum.Parse(typeof(DayOfWeek), dayOfWeek);
		}

		/// <summary>DayOfWeek の名前から曜日 "月"（括弧なし）</summary>
		public static string getWeekDayNameSM(string dayOfWeek)
		{
			return weekDayNamesSM[getWeekDayNameInt(dayOfWeek)];
		}

		/// <summary>"HHMM" の時（"1800" → "18"）</summary>
		public static string GetHourHHMM(string hhmm)
		{
			if (hhmm == null || hhmm.Length < 2) return "";
			// Drops the last two characters (the minutes) and re-parses the rest to strip leading
			// zeros: "0930" gives "9" and "1800" gives "18".
			return int.Parse(hhmm.Substring(0, hhmm.Length - 2)).ToString();
		}
	}
}
