/*
 * Works out the date a birthday falls on near today, clamping the day to the length of the target
 * month.
 */
using System;

namespace Starts.Mitetor.Common.User
{
	public partial class Utility
	{
		/// <summary>
		/// 誕生日（生年月日）の今年の日付。2/29 は閏年以外 2/28。半年以上前に過ぎた日は来年の日付。
		/// </summary>
		public static DateTime GetLeapDate(DateTime birthday)
		{
			DateTime today = DateTime.Today;
			DateTime d = OnYear(birthday, today.Year);
			// The cutoff is today minus 182 days: with today Dec 1 the cutoff is Jun 2, so a May
			// 10 birthday moves to next year while an Aug 10 one stays this year.
			if (d < today.AddDays(-182)) d = OnYear(birthday, today.Year + 1);
			return d;
		}

		private static DateTime OnYear(DateTime birthday, int year)
		{
			// Feb 29 in a non-leap year becomes Feb 28, because DaysInMonth returns 28.
			int day = Math.Min(birthday.Day, DateTime.DaysInMonth(year, birthday.Month));
			return new DateTime(year, birthday.Month, day);
		}
	}
}
