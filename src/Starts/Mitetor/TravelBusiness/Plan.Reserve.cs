/*
 * Returns one plan's full row, with N_PLAN_CATEGORY_ID also exposed as S_PLAN_CATEGORY, through
 * Reserve.Fill.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// プラン（予約：プランの詳細）
	/// </summary>
	public partial class Plan
	{
		/// <summary>プランの詳細（1 行。S_PLAN_CATEGORY はプランカテゴリ）</summary>
		public DataTable GetDetail(int planId)
		{
			return Reserve.Fill("PLAN", "SELECT P.*, P.N_PLAN_CATEGORY_ID AS S_PLAN_CATEGORY FROM T_PLAN P WHERE P.N_PLAN_ID = @plan", "@plan", planId);
		}
	}
}
