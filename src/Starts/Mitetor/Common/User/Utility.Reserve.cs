/*
 * Converts loosely typed values to int and formats date strings, including Japanese weekday labels
 * in parentheses; every date string goes through toDate.
 */
using System;
using System.Globalization;

namespace Starts.Mitetor.Common.User
{
	/// <summary>画面共通の小道具（予約の分）</summary>
	public partial class Utility
	{
		/// <summary>
		/// Indexed by (int)DayOfWeek, so position 0 is Sunday.
		/// </summary>
		static readonly string[] weekDayNames = { "日", "月", "火", "水", "木", "金", "土" };

		/// <summary>null / DBNull / 空は 0、それ以外は整数</summary>
		public static int ToInt(object value)
		{
			string s = ToStr(value).Trim();
			if (s.Length == 0) return 0;
			// Parses as a decimal and then truncates toward zero, so "12.7" gives 12; a value
			// outside the int range throws OverflowException on the cast.
			return (int)decimal.Parse(s, CultureInfo.InvariantCulture);
		}

		/// <summary>日付文字列（yyyyMMdd / yyyy/MM/dd / yyyy年M月d日）の曜日 "(月)"</summary>
		public static string getWeekDayName(string date)
		{
			return "(" + weekDayNames[(int)toDate(date).DayOfWeek] + ")";
		}

		/// <summary>DayOfWeek の名前（"Monday" など）から曜日 "(月)"</summary>
		public static string getWeekDayNameS(string dayOfWeek)
		{
			return "(" + weekDayNames[(int)Enum.Parse(typeof(DayOfWeek), dayOfWeek)] + ")";
		}

		/// <summary>日付文字列の書式変換。9: yyyy年MM月dd日、108: MM月dd日</summary>
		public static string formatDatetime(string date, int kind)
		{
			DateTime d = toDate(date);
			switch (kind)
			{
				case 9: return d.ToString("yyyy年MM月dd日");
				case 108: return d.ToString("MM月dd日");
				// Any kind other than 9 or 108 falls back to yyyy/MM/dd.
				default: return d.ToString("yyyy/MM/dd");
			}
		}

		static DateTime toDate(string date)
		{
			date = date.Trim();
			// Eight characters with no slash are read exactly as yyyyMMdd; every other form, with
			// slashes or with kanji, goes to DateTime.Parse under ja-JP.
			if (date.Length == 8 && date.IndexOf('/') < 0)
				return DateTime.ParseExact(date, "yyyyMMdd", CultureInfo.InvariantCulture);
			return DateTime.Parse(date, new CultureInfo("ja-JP"));
		}
	}
}
