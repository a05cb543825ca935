/*
 * Returns the job master list, ordered by S_JOB_ID, for the reservation form through Reserve.Fill.
 */
using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// その他マスタ（予約：職業）
	/// </summary>
	public partial class Misc
	{
		/// <summary>職業の一覧（S_JOB_ID, S_JOB_NAME）</summary>
		public DataTable GetJobList()
		{
			return Reserve.Fill("JOB", "SELECT S_JOB_ID, S_JOB_NAME FROM M_JOB ORDER BY S_JOB_ID");
		}
	}
}
