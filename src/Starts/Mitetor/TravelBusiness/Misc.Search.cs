/*
 * Reads the holidays between two dates, both ends inclusive, because the upper bound is the day
 * after to.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>マスタ類（祝日）</summary>
	public partial class Misc
	{
		/// <summary>from～to の祝日 (D_HOLIDAY, S_HOLIDAY_NAME)</summary>
		public DataTable GetHolidayList(DateTime from, DateTime to)
		{
			return DbAccess.Query("SELECT D_HOLIDAY, S_HOLIDAY_NAME FROM M_HOLIDAY WHERE D_HOLIDAY >= @FROM AND D_HOLIDAY < @TO ORDER BY D_HOLIDAY",
				"@FROM", from.Date, "@TO", to.Date.AddDays(1));
		}
	}
}
