/*
 * Lists the birthday presents (options of type '1') offered on one date by the published
 * facilities of a site category, with area and facility names.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>誕生日プレゼント</summary>
	public partial class MitetorOption
	{
		/// <summary>
		/// サイト区分 siteCategory の掲載施設の、date に贈られる誕生日プレゼント
		/// (S_AREA_NAME, S_FACILITY_NAME, N_FACILITY_ID, N_OPTION_ID, S_OPTION_NAME, S_OPTION_DETAIL)
		/// </summary>
		public DataTable GetBirthdayListByDate(int siteCategory, DateTime date)
		{
			// The term check is inclusive at both ends, and an option with several terms covering
			// the date appears once per such term. Rows are ordered by prefecture, area, facility
			// and option.
			return DbAccess.Query(
				"SELECT A.S_AREA_NAME, F.S_FACILITY_NAME, F.N_FACILITY_ID, O.N_OPTION_ID, O.S_OPTION_NAME, O.S_OPTION_DETAIL " +
				"FROM T_OPTION O INNER JOIN T_BIRTHDAY_TERM T ON T.N_OPTION_ID = O.N_OPTION_ID " +
				"INNER JOIN M_FACILITY F ON F.N_FACILITY_ID = O.N_FACILITY_ID INNER JOIN M_AREA A ON A.N_AREA_ID = F.N_AREA_ID " +
				"WHERE O.B_OPTION_TYPE = '1' AND F.B_PUBLISH = 1 AND F.N_SITE_CATEGORY = @CAT AND T.D_FROM <= @DATE AND T.D_TO >= @DATE " +
				"ORDER BY A.N_PREFECTURE_ID, F.N_AREA_ID, F.N_FACILITY_ID, O.N_OPTION_ID",
				"@CAT", siteCategory, "@DATE", date.Date);
		}
	}
}
