using System;
using System.Data;

namespace Starts.Mitetor.TravelBusiness
{
	/// <summary>検索 (メンバーは検索画面ごとに別ファイル)</summary>
	public partial class Search
	{
	}
}
