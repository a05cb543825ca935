/*
 * Pins the plan category used by the shared plan-page queries to 4.
 */
using System;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>ガールズプランページ (プランカテゴリ 4)</summary>
	public partial class UI_Girls : UI_PlanPage
	{
		protected override int PlanCategory { get { return 4; } }
	}
}
