/*
 * Null-tolerant string helpers for page output.
 */
using System;

namespace Starts.Mitetor.Common.User
{
	/// <summary>画面共通の小道具（空室カレンダーの分）</summary>
	public partial class Utility
	{
		/// <summary>null / DBNull は空文字、それ以外は文字列</summary>
		public static string ToStr(object value)
		{
			if (value == null || value == DBNull.Value) return "";
			return value.ToString();
		}

		/// <summary>改行を &lt;br&gt; にする</summary>
		public static string ConvertBr(string text)
		{
			if (text == null) return "";
			// CRLF is folded to LF first, so each Windows line break yields one <br>; a lone CR is
			// left as it is.
			return text.Replace("\r\n", "\n").Replace("\n", "<br>");
		}
	}
}
