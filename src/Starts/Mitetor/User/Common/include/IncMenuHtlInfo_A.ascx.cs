/*
 * Builds a hotel area menu as a drop-down list and sends the user to a search page when an entry
 * is picked. On the first, non-postback load, and only when the session head kind maps to category
 * 1, Page_Load gets a DataTable of area rows and hands it to FillAreaDropDownList. The rows come
 * from Area.GetListWithCount, or from the local sample table when the TestFlag setting is true.
 * FillAreaDropDownList adds a blank row and an all-hotels row, then each prefecture followed by
 * its areas, marked with tree glyphs and facility counts. The selection handler relies on the
 * glyphs and value shapes made by the fill step to choose a search, and passes the conditions
 * through Session.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	/// ホテルメニューを作成するクラス
	/// ホテルメニューをデータベースから取得してドロップダウンリストで作成する
	/// </summary>
	public class IncMenuHtlInfo_A :  System.Web.UI.UserControl
	{		
		#region [プロパティ・メソッド]
		// [プロパティ]
		private TravelBusiness.Area area = new TravelBusiness.Area();
		private TravelBusiness.Misc misc = new TravelBusiness.Misc();
		private	const string PARA_KEY_NUM = "PARA_KEY_NUM";
		private	const string PARA_INDEX_NUM = "PARA_INDEX_NUM";
		/// <summary>
		/// Session keys written by the selection handler to carry the search condition to
		/// AreaSrchRslt.aspx.
		/// </summary>
		private const string PARA_CONDITION_FLAG = "ConditionFlg";
		private const string PARA_CONDITION_ID = "ConditionID";
		private const string PARA_PREFECTURE_NAME = "PrefectureName";
		protected System.Web.UI.WebControls.DropDownList AreaDropDownList;
		/// <summary>
		/// Set from the session head kind in Page_Load; the list is filled only when this is 1.
		/// </summary>
		private int categoryId;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.Label Label2;

		//テスト行
		private bool FLAG_TEST = Convert.ToBoolean(ConfigurationSettings.AppSettings["TestFlag"]);

		// 表示フォームロード
		private void Page_Load(object sender, System.EventArgs e) 
		{
			if(!FLAG_TEST)
			{	
				// Maps "H" to 1, "O" to 2 and anything else to 3; Session["SSHEADKIND"] must be
				// present, since ToString is called on it directly.
				switch( Session["SSHEADKIND"].ToString() )
				{
					case "H":
						categoryId = 1;
						break;
					case "O":
						categoryId = 2;
						break;
					default:
						categoryId = 3;
						break;
				}
			}
			// Filling only on the first request keeps items from being added again on each
			// postback.
			if( ( 1.Equals( categoryId ) ) && ( !IsPostBack ) )
			{
				DataTable dt = null;
				if(!FLAG_TEST)
					dt = area.GetListWithCount( categoryId );
				else
					dt = GetListWithCount( categoryId );
				FillAreaDropDownList( dt );
			}
		}
		#region ドロップダウンリストを作成
		/// <summary>
		/// ドロップダウンリストに記事を格納し地方、都道府県、施設カウント数を書き込む
		/// </summary>
		/// <param name="dt">地方、都道府県、施設カウント数を含んでいるDataTable</param>
		private void FillAreaDropDownList( DataTable dt )
		{
			// Rows must arrive grouped by prefecture. A header is added whenever the name differs
			// from the previous row's, so a name that reappears later gets a second header.
			string prefectureName	=	string.Empty;
			//先頭空白行のセット
			this.AreaDropDownList.Items.Add( string.Empty );

			//「全掲載ホテル」行のセット
			this.AreaDropDownList.Items.Add( new ListItem( "全掲載ホテル", "-1" ) );

			int rowCount		=	0;
			int wkCount			=	0;
			// Index of the current prefecture header, -1 until the first is added; wkCount sums
			// that prefecture's facilities.
			int prefectIdx		=	-1;
			//必要データの抽出
			foreach( DataRow dr in dt.Rows )
			{
				string tmpPrefectureName	= dr["S_PREFECTURE_NAME"].ToString();
				string tmpPrefectureId		= dr["N_PREFECTURE_ID"].ToString();

				string tmpAreaName			= dr["S_AREA_NAME"].ToString();
				string tmpAreaId			= dr["N_AREA_ID"].ToString();
				int tmpCount				= Convert.ToInt32(dr["N_FACILITY_COUNT"]);

				//都道府県名をセット
				if( string.Empty.Equals( prefectureName ) || !prefectureName.Equals( tmpPrefectureName ) )
				{
					prefectureName = tmpPrefectureName;
					this.AreaDropDownList.Items.Add( new ListItem( tmpPrefectureName, tmpPrefectureId ) );

					//前の都道府県に施設数の合計を表示する
					if( -1 != prefectIdx )
					{
						// Appends the finished prefecture's total to its header; with the sample
						// data, 東京都 becomes 東京都(11), from 7 + 4.
						ListItem li = this.AreaDropDownList.Items[prefectIdx];
						li.Text += "(" + wkCount + ")";
					}
					prefectIdx = this.AreaDropDownList.Items.Count - 1;

					//前の都道府県の最後の地域を「┣」⇒「┗」に
					if( this.AreaDropDownList.Items.Count > 3 )
					{
						// The item just before the new header is the previous prefecture's last
						// area, so its glyph becomes ┗. In the sample, adding 神奈川県 turns
						// ┣赤坂・六本木(4) into ┗赤坂・六本木(4).
						ListItem li = this.AreaDropDownList.Items[this.AreaDropDownList.Items.Count - 2];
						li.Text = "┗" + li.Text.Substring( 1, li.Text.Length - 1 );
					}

					wkCount = 0;
				}

				//地域名をセット	
				if( dt.Rows.Count - 1 > rowCount )
					this.AreaDropDownList.Items.Add( new ListItem( "┣" + tmpAreaName + "(" + tmpCount + ")", tmpAreaId + "00" ) );
				else
					this.AreaDropDownList.Items.Add( new ListItem( "┗" + tmpAreaName + "(" + tmpCount + ")", tmpAreaId + "00" ) );

				// Only the table's last row gets ┗ when added; other last areas are fixed when the
				// next header arrives. Area values get "00" appended, and the selection handler
				// strips it again.
				rowCount++;
				//wkCount加算
				wkCount += tmpCount;
			}
			//最後の都道府県に施設数の合計を表示する
			{
				// Totals the final prefecture, which no later header would close; in the sample,
				// 千葉県 becomes 千葉県(18), from 6 + 12.
				if( -1 != prefectIdx )
				{
					ListItem li = this.AreaDropDownList.Items [prefectIdx];
					li.Text += "(" + wkCount + ")";
				}
			}
		}
		#endregion

		// メニュー項目の選択時イベント
		#region リストより選択時イベント
		private void AreaDropDownList_SelectedIndexChanged( object sender, System.EventArgs e )
		{
			string text = this.AreaDropDownList.SelectedItem.Text ;	//選択した項目のテキストを得る
			// A glyph in the text marks an area row; prefecture headers have none.
			char[] C = { '┣', '┗' };

			//先頭空白行だったらスルー
			if( string.Empty.Equals( text ) )
				return;

			if( "-1" == this.AreaDropDownList.SelectedItem.Value )
			{
				//全掲載ホテルを選択時
				Response.Redirect( ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/FacilitySrchRslt.aspx" );
			}
			else if(text.IndexOfAny( C ) > -1)
			{
				//地域分類が「┣」or「┗」ならば
				Session.Add( PARA_CONDITION_FLAG, "2");
				// Removes the two characters appended during fill, so the value 12300 gives area
				// id 123.
				Session.Add( PARA_CONDITION_ID, AreaDropDownList.SelectedItem.Value.Substring( 0, this.AreaDropDownList.SelectedValue.Length - 2 ) );
				Server.Transfer( ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/AreaSrchRslt.aspx", false );
			}
			else
			{
				//地方分類ならば
				Session.Add( PARA_CONDITION_FLAG, "1");
				Session.Add( PARA_CONDITION_ID, this.AreaDropDownList.SelectedItem.Value );
				// Header text carries the appended total, so the name is cut before the first '(';
				// 東京都(11) gives 東京都.
				Session.Add( PARA_PREFECTURE_NAME, text.Substring( 0, text.IndexOf( "(" ) ) );
				Server.Transfer( ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/AreaSrchRslt.aspx", false );
			}
		}
		#endregion
		#endregion

		override protected void OnInit( EventArgs e )
		{
			//
			// CODEGEN : この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			base.OnInit(e);
		}
				
		/// <summary>
		///		デザイナ サポートに必要なメソッドです。このメソッドの内容を
		///		コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{    
			this.AreaDropDownList.SelectedIndexChanged += new System.EventHandler( this.AreaDropDownList_SelectedIndexChanged );
			this.Load += new System.EventHandler( this.Page_Load );
		}

		#region テスト用データテーブル作成
		/// <summary>
		/// テスト用に地方、都道府県、施設カウント数を含むDataTableを作成する
		/// </summary>
		/// <param name="categoryId">カテゴリID</param>
		private DataTable GetListWithCount( int categoryId )
		{
			// Builds the five columns the fill step reads, with sample rows grouped by prefecture
			// name as that step requires.
			DataTable dt = new DataTable();
			dt.Columns.Add( new DataColumn( "N_AREA_ID", typeof( System.Int32 ) ) );
			dt.Columns.Add( new DataColumn( "S_AREA_NAME", typeof( System.String ) ) );
			dt.Columns.Add( new DataColumn( "N_PREFECTURE_ID", typeof( System.Int32 ) ) );
			dt.Columns.Add( new DataColumn( "S_PREFECTURE_NAME", typeof( System.String ) ) );
			dt.Columns.Add( new DataColumn( "N_FACILITY_COUNT", typeof( System.Int32 ) ) );

			DataRow dr = dt.NewRow();
			dr["N_AREA_ID"] = 123;
			dr["S_AREA_NAME"] = "新宿";
			dr["N_PREFECTURE_ID"] =12;
			dr["S_PREFECTURE_NAME"] = "東京都";
			dr["N_FACILITY_COUNT"] = 7;
			dt.Rows.Add( dr );

			dr = dt.NewRow();
			dr["N_AREA_ID"] = 124;
			dr["S_AREA_NAME"] = "赤坂・六本木";
			dr["N_PREFECTURE_ID"] =13;
			dr["S_PREFECTURE_NAME"] = "東京都";
			dr["N_FACILITY_COUNT"] = 4;
			dt.Rows.Add( dr );

			dr = dt.NewRow();
			dr["N_AREA_ID"] = 125;
			dr["S_AREA_NAME"] = "みなとみらい";
			dr["N_PREFECTURE_ID"] =14;
			dr["S_PREFECTURE_NAME"] = "神奈川県";
			dr["N_FACILITY_COUNT"] = 9;
			dt.Rows.Add( dr );

			dr = dt.NewRow();
			dr["N_AREA_ID"] = 126;
			dr["S_AREA_NAME"] = "舞浜・浦安";
			dr["N_PREFECTURE_ID"] =15;
			dr["S_PREFECTURE_NAME"] = "千葉県";
			dr["N_FACILITY_COUNT"] = 6;
			dt.Rows.Add( dr );

			dr = dt.NewRow();
			dr["N_AREA_ID"] = 127;
			dr["S_AREA_NAME"] = "幕張";
			dr["N_PREFECTURE_ID"] =16;
			dr["S_PREFECTURE_NAME"] = "千葉県";
			dr["N_FACILITY_COUNT"] = 12;
			dt.Rows.Add( dr );

			return dt;
		}
	#endregion
	}
}
