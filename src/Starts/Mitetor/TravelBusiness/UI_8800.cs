/*
 * Pins the plan category used by the shared plan-page queries to 0.
 */
using System;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>８８００円プランページ (プランカテゴリ 0)</summary>
	public partial class UI_8800 : UI_PlanPage
	{
		protected override int PlanCategory { get { return 0; } }
	}
}
