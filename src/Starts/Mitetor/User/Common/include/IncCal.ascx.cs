using System;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	/// 日付検索用の一か月カレンダー (IncSrchCalInfo が三か月並べる)。表示は IncHtlCalendar と同じ。
	/// </summary>
	public class IncCal : IncHtlCalendar
	{
	}
}
