using System;

namespace Starts.Mitetor.Common.User
{
	/// <summary>画面共通の小道具</summary>
	public partial class Utility
	{
		/// <summary>日付 (yyyy/MM/dd) from から to までの日数</summary>
		public static int dateDiff(string from, string to)
		{
			return (DateTime.Parse(to).Date - DateTime.Parse(from).Date).Days;
		}
	}
}
