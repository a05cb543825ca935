/*
 * Shared data access for the special plan pages. Each subclass fixes PlanCategory; the plan and
 * scene queries filter on it, and the facility and option queries do not. Every query passes its
 * values as named parameters to DbAccess.Query. The preview flag bypasses the publish or
 * sale-state filter through an OR @PRE = 1 term.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// 施設別の特別プランページ (8800 / girls / single) のデータ。UI_8800, UI_Girls, UI_Single が
	/// プランカテゴリを決める。
	/// </summary>
	public abstract partial class UI_PlanPage
	{
		protected abstract int PlanCategory { get; }

		/// <summary>施設情報 (FACILITY_ID, FACILITY_NAME, PREFECTURE_NAME, AREA_NAME, 住所, 交通 ...)</summary>
		public DataTable GetFacilityInfo(int facilityId)
		{
			// The inner joins to area and prefecture mean a facility lacking either row yields an
			// empty table.
			return DbAccess.Query(
				"SELECT F.N_FACILITY_ID AS FACILITY_ID, F.S_FACILITY_NAME AS FACILITY_NAME, P.S_PREFECTURE_NAME AS PREFECTURE_NAME, " +
				"A.S_AREA_NAME AS AREA_NAME, F.S_FACILITY_SUB_TITLE AS FACILITY_SUB_TITLE, F.S_FACILITY_INTRODUCTION AS FACILITY_INTRODUCTION, " +
				"F.S_ADDRESS AS ADDRESS, F.S_TEL AS TEL, F.S_TRAFFIC AS TRAFFIC, F.S_CHECKIN_TIME AS CHECKIN_TIME, F.S_CHECKOUT_TIME AS CHECKOUT_TIME " +
				"FROM M_FACILITY F INNER JOIN M_AREA A ON A.N_AREA_ID = F.N_AREA_ID " +
				"INNER JOIN M_PREFECTURE P ON P.N_PREFECTURE_ID = A.N_PREFECTURE_ID WHERE F.N_FACILITY_ID = @FID", "@FID", facilityId);
		}

		/// <summary>プラン基本情報 (PLAN_ID, PLAN_NAME, PLAN_MAIN, PLAN_DETAIL, 料金, 人数)。プレビューは未掲載も含む。</summary>
		public DataTable GetPlanInfo(int facilityId, bool preview)
		{
			// Sorted by N_SORT, then by plan id, so equal sort values keep a fixed order.
			return DbAccess.Query(
				"SELECT N_PLAN_ID AS PLAN_ID, S_PLAN_NAME AS PLAN_NAME, S_PLAN_MAIN AS PLAN_MAIN, S_PLAN_DETAIL AS PLAN_DETAIL, " +
				"N_NORMAL_PRICE AS NORMAL_PRICE, N_BASE_PRICE AS BASE_PRICE, N_DISP_PRICE AS DISP_PRICE, " +
				"N_LODGING_MIN_NUMBER AS LODGING_MIN_NUMBER, N_LODGING_MAX_NUMBER AS LODGING_MAX_NUMBER FROM T_PLAN " +
				"WHERE N_FACILITY_ID = @FID AND N_PLAN_CATEGORY_ID = @PCAT AND (B_PUBLISH = 1 OR @PRE = 1) ORDER BY N_SORT, N_PLAN_ID",
				"@FID", facilityId, "@PCAT", PlanCategory, "@PRE", preview);
		}

		/// <summary>シーン画像 (HAPPY_TITLE, HAPPY_TEXT, HAPPY_IMAGE)</summary>
		public DataTable GetHappyInfo(int facilityId, bool preview)
		{
			return DbAccess.Query(
				"SELECT S_HAPPY_TITLE AS HAPPY_TITLE, S_HAPPY_TEXT AS HAPPY_TEXT, S_IMAGE AS HAPPY_IMAGE FROM T_PLAN_SCENE " +
				"WHERE N_FACILITY_ID = @FID AND N_PLAN_CATEGORY_ID = @PCAT AND (B_PUBLISH = 1 OR @PRE = 1) ORDER BY N_SORT, N_SCENE_ID",
				"@FID", facilityId, "@PCAT", PlanCategory, "@PRE", preview);
		}

		/// <summary>
		/// プランの施設の宿泊オプション (OPTION_ID, OPTION_NAME, OPTION_DETAIL, DISP_PRICE)。
		/// 準備中 (B_SALE_STATE "2") はプレビューだけ。
		/// </summary>
		public DataTable GetOptionInfo(int facilityId, int planId, bool preview)
		{
			// The join on facility id ties the plan to the facility, so a plan from another
			// facility brings back no options.
			return DbAccess.Query(
				"SELECT O.N_OPTION_ID AS OPTION_ID, O.S_OPTION_NAME AS OPTION_NAME, O.S_OPTION_DETAIL AS OPTION_DETAIL, O.N_DISP_PRICE AS DISP_PRICE " +
				"FROM T_OPTION O INNER JOIN T_PLAN P ON P.N_FACILITY_ID = O.N_FACILITY_ID " +
				"WHERE O.N_FACILITY_ID = @FID AND P.N_PLAN_ID = @PID AND O.B_OPTION_TYPE = '0' AND (O.B_SALE_STATE <> '2' OR @PRE = 1) ORDER BY O.N_OPTION_ID",
				"@FID", facilityId, "@PID", planId, "@PRE", preview);
		}
	}
}
