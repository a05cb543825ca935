/*
 * Returns the plan type master list ordered by id, read through DbAccess.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>マスタ類</summary>
	public partial class Misc
	{
		/// <summary>プランタイプ一覧 (N_PLAN_TYPE_ID, S_PLAN_TYPE_NAME)</summary>
		public DataTable GetPlanTypeList()
		{
			return DbAccess.Query("SELECT N_PLAN_TYPE_ID, S_PLAN_TYPE_NAME FROM M_PLAN_TYPE ORDER BY N_PLAN_TYPE_ID");
		}
	}
}
