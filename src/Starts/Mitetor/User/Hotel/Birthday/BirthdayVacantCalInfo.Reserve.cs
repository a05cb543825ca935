/*
 * Declares the public fields that rpPlan_ItemCommand fills before its transfer, for the
 * reservation page to read.
 */
using System;

namespace Starts.Mitetor.User.Hotel.Birthday
{
	/// <summary>
	/// 誕生日プランの空室カレンダー：予約（部屋数・人数入力）画面へ引き渡すプロパティー
	/// </summary>
	public partial class BirthdayVacantCalInfo : System.Web.UI.Page
	{
		public string LodgingMax, LodgingMin, PlanName, PlanId, PlanBasePrice, PlanDispPrice, PlanType,
			CheckInFrom, RoomId, FacilityId, FacilityName, Flg;
	}
}
