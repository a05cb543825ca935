/*
 * Exposes site settings: the shared connection string, and the OZ date offset, which is read once
 * per instance from M_SYSTEM_SETUP.
 */
using System;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>システム設定</summary>
	public partial class SystemSetup
	{
		private int? ozDate;

		/// <summary>サイトのデータベースへの接続文字列 (web.config の "Mitetor"、または環境変数 MITETOR_CONNECTION_STRING)</summary>
		public static string ConnectionString
		{
			get { return DbAccess.ConnectionString; }
		}

		/// <summary>OZ営業日付の時差 (時間)。設定がなければ 0。</summary>
		public int OZDate
		{
			get
			{
				if (ozDate == null)
				{
					object v = DbAccess.Scalar("SELECT N_OZ_DATE FROM M_SYSTEM_SETUP");
					// No row or a NULL value gives 0. The result is cached, so later reads on this
					// instance skip the query.
					ozDate = (v == null || v == DBNull.Value) ? 0 : Convert.ToInt32(v);
				}
				return ozDate.Value;
			}
		}
	}
}
