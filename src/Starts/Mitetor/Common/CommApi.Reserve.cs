/*
 * Supplies the comma that GetValFileSepCombo uses to split a value-file entry into combo items.
 */
using System;

namespace Starts.Mitetor.Common
{
	/// <summary>
	/// 値ファイルの区切り文字（予約：部屋数・泊数のコンボ）
	/// </summary>
	public partial class CommApi
	{
		/// <summary>値の区切り文字（カンマ）</summary>
		public char GetSepValCommma
		{
			get { return ','; }
		}
	}
}
