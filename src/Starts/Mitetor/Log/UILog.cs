/*
 * Defines log severity levels and writes one formatted line per UI event to the trace listeners
 * under the category UILog.
 */
using System;
using System.Diagnostics;

namespace Starts.Mitetor.Log
{
	/// <summary>ログの種別</summary>
	public enum LogType
	{
		INFO,
		WARN,
		ERROR
	}

	/// <summary>
	/// 画面の操作ログ。日時・種別・画面のパス・内容を 1 行でトレースに書く。
	/// </summary>
	public class UILog
	{
		public void Write(LogType type, string path, string message)
		{
			Trace.WriteLine(string.Format("{0:yyyy/MM/dd HH:mm:ss} {1} {2} {3}", DateTime.Now, type, path, message), "UILog");
		}
	}
}
