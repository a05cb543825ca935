using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;

namespace Starts.Mitetor.Common
{
	/// <summary>
	/// 値ファイル (.val) とメッセージファイル (.msg) の読み込み。INI 形式 ([セクション] と キー=値)、UTF-8。
	/// </summary>
	public partial class CommApi
	{
		/// <summary>ファイルの物理パス</summary>
		public string psFile;
		/// <summary>セクション</summary>
		public string psSec;
		/// <summary>キー</summary>
		public string psKey;

		/// <summary>psFile の [psSec] の psKey の値。なければ空文字。</summary>
		public string GetValFile()
		{
			bool inSection = false;
			foreach (string raw in File.ReadAllLines(psFile, Encoding.UTF8))
			{
				string line = raw.Trim();
				if (line.Length == 0 || line.StartsWith(";")) continue;
				if (line.StartsWith("[") && line.EndsWith("]"))
				{
					inSection = line.Substring(1, line.Length - 2).Trim() == psSec;
					continue;
				}
				int eq = line.IndexOf('=');
				if (inSection && eq > 0 && line.Substring(0, eq).Trim() == psKey)
					return line.Substring(eq + 1).Trim();
			}
			return "";
		}

		/// <summary>値を sep で分けた一覧 (列 Key、Value は同じ値)。コンボの項目用。</summary>
		public DataTable GetValFileSepCombo(char sep)
		{
			DataTable dt = new DataTable();
			dt.Columns.Add("Key", typeof(string));
			dt.Columns.Add("Value", typeof(string));
			string val = GetValFile();
			if (val.Length > 0)
				foreach (string item in val.Split(sep))
					dt.Rows.Add(item, item);
			return dt;
		}
	}
}
