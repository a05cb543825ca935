/*
 * Reads what a facility's plan page shows: the facility name and introduction, the distinct room
 * classes, plan types and room types used by its plans, a filtered plan list, and the introduction
 * text for a plan category. Every query on T_PLAN keeps only rows with B_PUBLISH = 1, so the
 * filter choices and the plan list they narrow are drawn from the same set of plans. Each method
 * runs one independent query through DbAccess, and no state is kept between calls.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>プラン (ホテルTOP の分)。他の画面のメンバーは Plan.*.cs に置く。</summary>
	public partial class Plan
	{
		/// <summary>施設名。施設がなければ例外。</summary>
		public string GetFacilityName(int facilityId)
		{
			object name = DbAccess.Scalar("SELECT S_FACILITY_NAME FROM M_FACILITY WHERE N_FACILITY_ID = @FID", "@FID", facilityId);
			// Scalar gives null when no row matches and DBNull when the name is NULL. Both count
			// as a missing facility, so callers never get null back.
			if (name == null || name == DBNull.Value)
				throw new ArgumentException("facility " + facilityId + " does not exist");
			return (string)name;
		}

		/// <summary>施設のプランが使う部屋クラス (ROOM_CLASS_ID, ROOM_CLASS_NAME)</summary>
		public DataTable GetRoomClassList(int facilityId)
		{
			// DISTINCT is needed because several plans can share a room type, and the joins would
			// otherwise repeat a class once per plan.
			return DbAccess.Query(
				"SELECT DISTINCT C.N_ROOM_CLASS_ID AS ROOM_CLASS_ID, C.S_ROOM_CLASS_NAME AS ROOM_CLASS_NAME FROM T_PLAN P " +
				"INNER JOIN M_ROOM_TYPE T ON T.N_ROOM_TYPE_ID = P.N_ROOM_TYPE_ID INNER JOIN M_ROOM_CLASS C ON C.N_ROOM_CLASS_ID = T.N_ROOM_CLASS_ID " +
				"WHERE P.N_FACILITY_ID = @FID AND P.B_PUBLISH = 1 ORDER BY C.N_ROOM_CLASS_ID", "@FID", facilityId);
		}

		/// <summary>施設のプランのプランタイプ (PLAN_TYPE_ID, PLAN_TYPE_NAME)</summary>
		public DataTable GetPlanTypeList(int facilityId)
		{
			return DbAccess.Query(
				"SELECT DISTINCT T.N_PLAN_TYPE_ID AS PLAN_TYPE_ID, T.S_PLAN_TYPE_NAME AS PLAN_TYPE_NAME FROM T_PLAN P " +
				"INNER JOIN M_PLAN_TYPE T ON T.N_PLAN_TYPE_ID = P.N_PLAN_TYPE_ID " +
				"WHERE P.N_FACILITY_ID = @FID AND P.B_PUBLISH = 1 ORDER BY T.N_PLAN_TYPE_ID", "@FID", facilityId);
		}

		/// <summary>施設のプランの部屋タイプ (ROOM_TYPE_ID, ROOM_TYPE_NAME)。roomClassId "-1" は全クラス。</summary>
		public DataTable GetRoomTypeList(int facilityId, int lodgingNum, string roomClassId)
		{
			// -1 turns a filter off. With lodgingNum -1 every published plan counts; otherwise the
			// plan's min–max range must hold the number, so 3 passes a 2–4 plan but not a 1–2
			// plan. int.Parse throws on a non-numeric roomClassId.
			return DbAccess.Query(
				"SELECT DISTINCT T.N_ROOM_TYPE_ID AS ROOM_TYPE_ID, T.S_ROOM_TYPE_NAME AS ROOM_TYPE_NAME FROM T_PLAN P " +
				"INNER JOIN M_ROOM_TYPE T ON T.N_ROOM_TYPE_ID = P.N_ROOM_TYPE_ID " +
				"WHERE P.N_FACILITY_ID = @FID AND P.B_PUBLISH = 1 " +
				"AND (@NUM = -1 OR (P.N_LODGING_MIN_NUMBER <= @NUM AND P.N_LODGING_MAX_NUMBER >= @NUM)) " +
				"AND (@RC = -1 OR T.N_ROOM_CLASS_ID = @RC) ORDER BY T.N_ROOM_TYPE_ID",
				"@FID", facilityId, "@NUM", lodgingNum, "@RC", int.Parse(roomClassId));
		}

		/// <summary>施設表題と紹介 (FACILITY_SUB_TITLE, FACILITY_INTRODUCTION)</summary>
		public DataTable GetFacilityInfoList(string facilityId)
		{
			return DbAccess.Query(
				"SELECT S_FACILITY_SUB_TITLE AS FACILITY_SUB_TITLE, S_FACILITY_INTRODUCTION AS FACILITY_INTRODUCTION " +
				"FROM M_FACILITY WHERE N_FACILITY_ID = @FID", "@FID", int.Parse(facilityId));
		}

		/// <summary>
		/// 人数・部屋クラス・プランタイプ・部屋タイプ ("-1" は指定なし) で絞った施設の掲載中プラン
		/// (N_PLAN_ID, S_PLAN_NAME, N_LODGING_MIN_NUMBER, N_LODGING_MAX_NUMBER, 料金, S_PLAN_DETAIL ...)
		/// </summary>
		public DataTable GetPurplePlanList(string facilityId, int lodgingNum, string roomClassId, string planTypeId, string roomTypeId, string planCategory)
		{
			// lodgingNum has no -1 setting here, so the guest count always narrows the list. Every
			// string id goes through int.Parse and throws if it is not numeric.
			return DbAccess.Query(
				"SELECT P.N_PLAN_ID, P.S_PLAN_NAME, P.N_LODGING_MIN_NUMBER, P.N_LODGING_MAX_NUMBER, P.N_NORMAL_PRICE, P.N_BASE_PRICE, " +
				"P.N_DISP_PRICE, P.S_PLAN_DETAIL, PT.S_PLAN_TYPE_NAME, T.S_ROOM_TYPE_NAME FROM T_PLAN P " +
				"INNER JOIN M_ROOM_TYPE T ON T.N_ROOM_TYPE_ID = P.N_ROOM_TYPE_ID " +
				"INNER JOIN M_PLAN_TYPE PT ON PT.N_PLAN_TYPE_ID = P.N_PLAN_TYPE_ID " +
				"WHERE P.N_FACILITY_ID = @FID AND P.N_PLAN_CATEGORY_ID = @PCAT AND P.B_PUBLISH = 1 " +
				"AND P.N_LODGING_MIN_NUMBER <= @NUM AND P.N_LODGING_MAX_NUMBER >= @NUM " +
				"AND (@RC = -1 OR T.N_ROOM_CLASS_ID = @RC) AND (@PT = -1 OR P.N_PLAN_TYPE_ID = @PT) AND (@RT = -1 OR P.N_ROOM_TYPE_ID = @RT) " +
				"ORDER BY P.N_SORT, P.N_PLAN_ID",
				"@FID", int.Parse(facilityId), "@PCAT", int.Parse(planCategory), "@NUM", lodgingNum,
				"@RC", int.Parse(roomClassId), "@PT", int.Parse(planTypeId), "@RT", int.Parse(roomTypeId));
		}

		/// <summary>施設のプランカテゴリの紹介文 (掲載中の最初のプランの S_PLAN_MAIN)</summary>
		public string GetPlanMain(string facilityId, string planCategory)
		{
			// Sorts by N_SORT then N_PLAN_ID, the same order as GetPurplePlanList, and takes the
			// first published plan of the category. With no rows the result is an empty string,
			// and Convert.ToString also turns a NULL S_PLAN_MAIN into an empty string.
			DataTable dt = DbAccess.Query(
				"SELECT S_PLAN_MAIN FROM T_PLAN WHERE N_FACILITY_ID = @FID AND N_PLAN_CATEGORY_ID = @PCAT AND B_PUBLISH = 1 ORDER BY N_SORT, N_PLAN_ID",
				"@FID", int.Parse(facilityId), "@PCAT", int.Parse(planCategory));
			return dt.Rows.Count == 0 ? "" : Convert.ToString(dt.Rows[0]["S_PLAN_MAIN"]);
		}
	}
}
