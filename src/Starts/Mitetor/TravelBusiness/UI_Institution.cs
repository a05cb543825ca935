/*
 * Serves the facility introduction page: facility details through the shared plan-page query, and
 * in-house institution rows of one kind.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>施設紹介ページ</summary>
	public partial class UI_Institution
	{
		/// <summary>施設情報 (FACILITY_NAME, PREFECTURE_NAME, AREA_NAME ...)</summary>
		public DataTable GetFacilityInfo(int facilityId)
		{
			// The category that UI_Single fixes plays no part in the facility query.
			return new UI_Single().GetFacilityInfo(facilityId);
		}

		/// <summary>館内施設 kind "1" 癒し / "2" レストラン / "3" その他 (INSTITUTION_NAME, INSTITUTION_DETAIL, INSTITUTION_IMAGE)</summary>
		public DataTable GetInstitutionInfo(int facilityId, string kind, bool preview)
		{
			// @PRE lets a preview include unpublished rows. Rows are ordered by N_SORT, with the
			// id breaking ties.
			return DbAccess.Query(
				"SELECT S_INSTITUTION_NAME AS INSTITUTION_NAME, S_INSTITUTION_DETAIL AS INSTITUTION_DETAIL, S_IMAGE AS INSTITUTION_IMAGE " +
				"FROM T_INSTITUTION WHERE N_FACILITY_ID = @FID AND S_KIND = @KIND AND (B_PUBLISH = 1 OR @PRE = 1) ORDER BY N_SORT, N_INSTITUTION_ID",
				"@FID", facilityId, "@KIND", kind, "@PRE", preview);
		}
	}
}
