/*
 * Checks that free-text input has an allowed length and no control characters other than CR, LF
 * and tab.
 */
using System;

namespace Starts.Mitetor.Common
{
	/// <summary>入力文字のチェック</summary>
	public class CharUtil
	{
		/// <summary>
		/// 文字数が min～max で、制御文字（改行・タブを除く）を含まなければ true
		/// </summary>
		public static bool IsAllLetter(string text, int min, int max)
		{
			// Null counts as empty, so it passes only when min is 0 or less.
			if (text == null) text = "";
			if (text.Length < min || text.Length > max) return false;
			foreach (char c in text)
			{
				if (char.IsControl(c) && c != '\r' && c != '\n' && c != '\t') return false;
			}
			return true;
		}
	}
}
