/*
 * Carries facility name, reservation number and LFName for affiliate tags; it has fields only and
 * no logic.
 */
using System;
using System.Web.UI;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	///		予約完了時のアフィリエイト連携（温泉）。連携先のタグはここに置く（この環境では連携先なし）。
	/// </summary>
	public class IncAffiliateOsnLink : System.Web.UI.UserControl
	{
		public string FacilityName;
		public string ReserveNo;
		public string LFName;
	}
}
