/*
 * Pins the plan category used by the shared plan-page queries to 3.
 */
using System;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>シングルプランページ (プランカテゴリ 3)</summary>
	public partial class UI_Single : UI_PlanPage
	{
		protected override int PlanCategory { get { return 3; } }
	}
}
