/*
 * Gathers parameter values in call order, returns a generated name for each to splice into SQL
 * text, and runs the statement with every gathered name and value. Names only accumulate and each
 * Fill passes all of them, so the callers shown make a new instance per statement.
 */
using System;
using System.Collections;
using System.Data;
using System.Text;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>
	/// 検索・空室カレンダー用の問合せ（値はすべてパラメータで渡す）
	/// </summary>
	internal class SearchDb
	{
		private ArrayList names = new ArrayList();
		private ArrayList values = new ArrayList();

		/// <summary>パラメータを追加し、その名前を返す</summary>
		public string Add(object value)
		{
			// The name comes from the running count: @p0, @p1 and so on, so the same value added
			// twice becomes two parameters.
			string name = "@p" + names.Count;
			names.Add(name);
			values.Add(value == null ? DBNull.Value : value);
			return name;
		}

		/// <summary>カンマ区切りの数値IDを IN 句のパラメータ列にする（"-1" や空は null = 条件なし）</summary>
		public string AddList(string csv)
		{
			// Example: " 1, 2,,3" gives "@p0,@p1,@p2" on a new instance. A non-numeric entry makes
			// Convert.ToInt32 throw after the earlier entries were already added.
			if (csv == null || csv.Trim() == "" || csv.Trim() == "-1") return null;
			StringBuilder sb = new StringBuilder();
			foreach (string id in csv.Split(','))
			{
				if (id.Trim() == "") continue;
				if (sb.Length > 0) sb.Append(",");
				sb.Append(Add(Convert.ToInt32(id.Trim())));
			}
			return sb.Length == 0 ? null : sb.ToString();
		}

		public DataTable Fill(string sql)
		{
			// Holds name, value, name, value in the same order as the Add calls.
			object[] args = new object[names.Count * 2];
			for (int i = 0; i < names.Count; i++)
			{
				args[i * 2] = names[i];
				args[i * 2 + 1] = values[i];
			}
			return DbAccess.Query(sql, args);
		}

		public object Scalar(string sql)
		{
			DataTable dt = Fill(sql);
			return dt.Rows.Count == 0 ? null : dt.Rows[0][0];
		}

		/// <summary>表の start 行目から max 行を返す</summary>
		public static DataTable Page(DataTable dt, int start, int max)
		{
			// Clone copies only the schema. A start past the end gives an empty table: start 10
			// and max 5 on 12 rows returns rows 10 and 11.
			DataTable page = dt.Clone();
			for (int i = start; i < dt.Rows.Count && i < start + max; i++) page.ImportRow(dt.Rows[i]);
			return page;
		}
	}
}
