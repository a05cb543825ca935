/*
 * Lists a facility's published plans that still have rooms on one date at their minimum occupancy,
 * for the birthday pages.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	public partial class Plan
	{
		/// <summary>
		/// 施設の、date に最少人数で空室がある掲載プラン（誕生日プランの空室）
		/// (N_PLAN_ID, S_PLAN_NAME, N_LODGING_MIN_NUMBER, N_LODGING_MAX_NUMBER, N_BASE_PRICE, N_DISP_PRICE, N_PLAN_TYPE_ID, N_ROOM_TYPE_ID)
		/// </summary>
		public DataTable GetVacantPlanListByDate(int facilityId, DateTime date)
		{
			// Prices come from the stock row for that date and minimum head count, not from the
			// plan; a plan without such a row with N_STOCK above 0 is left out.
			return DbAccess.Query(
				"SELECT P.N_PLAN_ID, P.S_PLAN_NAME, P.N_LODGING_MIN_NUMBER, P.N_LODGING_MAX_NUMBER, S.N_BASE_PRICE, S.N_DISP_PRICE, P.N_PLAN_TYPE_ID, P.N_ROOM_TYPE_ID " +
				"FROM T_PLAN P INNER JOIN T_STOCK S ON S.N_PLAN_ID = P.N_PLAN_ID AND S.N_LODGING_NUM = P.N_LODGING_MIN_NUMBER " +
				"WHERE P.N_FACILITY_ID = @FID AND P.B_PUBLISH = 1 AND S.D_DATE = @DATE AND S.N_STOCK > 0 ORDER BY P.N_SORT, P.N_PLAN_ID",
				"@FID", facilityId, "@DATE", date.Date);
		}
	}
}
