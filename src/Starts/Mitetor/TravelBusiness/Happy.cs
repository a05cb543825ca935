/*
 * Lists a facility's perks (name, detail and notice) in N_HAPPY_ID order, passing the facility id
 * as @fac to Reserve.Fill.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// 施設の特典（ハッピー料金）
	/// </summary>
	public partial class Happy
	{
		/// <summary>施設の特典（S_HAPPY_PRICE_NAME, S_HAPPY_PRICE_DETAIL, S_HAPPY_PRICE_ATTENTION）</summary>
		public DataTable GetListByDateFacility(int facilityId)
		{
			return Reserve.Fill("HAPPY",
				"SELECT S_HAPPY_PRICE_NAME, S_HAPPY_PRICE_DETAIL, S_HAPPY_PRICE_ATTENTION FROM T_HAPPY WHERE N_FACILITY_ID = @fac ORDER BY N_HAPPY_ID",
				"@fac", facilityId);
		}
	}
}
