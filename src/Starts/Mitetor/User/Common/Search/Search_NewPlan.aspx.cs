/*
 * Shows facilities that have newly added plans as a paged list, narrowed by four optional
 * conditions: number of guests, room class, plan type and room type. On the first request,
 * Page_Load reads the conditions from the query string or the session and binds the four condition
 * lists with their "no preference" links. It then fetches the matching facilities for the last
 * fourteen days, trims them to the requested page and binds the page-number links. Binding each
 * facility row builds its image alt text and plan count, and binds up to five of its plans into a
 * nested list whose rows get links that depend on the plan category. Every link rebuilds this
 * page's URL with ACT=ACT and all current conditions, so state travels in the query string and the
 * session. The reserve button's postback copies the chosen plan into the session and transfers to
 * the calendar page.
 */
using System;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using System.Configuration;

namespace Starts.Mitetor.User.Common.Search
{
	public class Search_NewPlan : System.Web.UI.Page
	{
		private const int CNT_INPAGE = 30;		//	１ページに表示する件数
		private const int CNT_MAXPAGE = 10;		//  リンクに表示するページの最大数
		private const int CNT_SUB_LENGTH = 150;		//  施設紹介文の切り出し文字数

		protected System.Web.UI.WebControls.Label lblErrorMsg;
		protected System.Web.UI.WebControls.DataList dtlLodgNumList;
		protected System.Web.UI.WebControls.DataList dtlRoomClassList;
		protected System.Web.UI.WebControls.DataList dtlPlanTypeList;
		protected System.Web.UI.WebControls.DataList dtlRoomTypeList;
		protected System.Web.UI.WebControls.DataList dtlNewFacilityList;
		protected System.Web.UI.WebControls.Label lblNowDate;
		protected System.Web.UI.WebControls.Label lblLodg_Num;
		protected System.Web.UI.WebControls.Label lblRoomClass;
		protected System.Web.UI.WebControls.Label lblPlanType;
		protected System.Web.UI.WebControls.Label lblRoomType;
		protected System.Web.UI.WebControls.Label lblCount;
		protected System.Web.UI.WebControls.Label lblNumber;
		protected System.Web.UI.HtmlControls.HtmlTable tblSearch; 
		protected System.Web.UI.WebControls.HyperLink LinkPrevU;
		protected System.Web.UI.WebControls.HyperLink LinkNextU;
		protected System.Web.UI.WebControls.HyperLink LinkPrevD;
		protected System.Web.UI.WebControls.HyperLink LinkNextD;
		protected System.Web.UI.WebControls.HyperLink hylLodgNum0;
		protected System.Web.UI.WebControls.HyperLink hylRooClass0;
		protected System.Web.UI.WebControls.HyperLink hylPlanType0;
		protected System.Web.UI.WebControls.HyperLink hylRoomType0;
		protected System.Web.UI.WebControls.DataList dlPageNum;

		/// <summary>
		/// One-based page number taken from PAGENUM; ReSetRsltList, CreateDataSource, SetEnable and
		/// dlPageNum_ItemDataBound all read it.
		/// </summary>
		int					m_iCurPageNum = 1;					//  現在選択されているページ番号
		/// <summary>
		/// Zero until ReSetRsltList stores the row count of the search result, so CreateDataSource
		/// and SetEnable must run after it.
		/// </summary>
		int					m_iTotalCount = 0;			    //  検索結果全データ件数
		/// <summary>
		/// Page_Load shifts this by SystemSetup.OZDate hours before it is used as the search end
		/// date and the displayed date.
		/// </summary>
		DateTime			m_nowDate = DateTime.Now;			//  システム日付		
		/// <summary>
		/// -1 means no guest-count condition; in that case the guest-count label is left blank.
		/// </summary>
		int					m_lodgNum = -1;						//	宿泊人数
		/// <summary>
		/// The three ID conditions are kept as strings, and "-1" means no condition; they are
		/// passed unchanged to the Plan queries and into every generated link.
		/// </summary>
		string				m_roomClassID = "-1";				//	部屋クラスＩＤ
		string				m_planTypeID = "-1";				//	プランタイプＩＤ
		string				m_roomTypeID = "-1";				//	部屋タイプＩＤ

		/// <summary>
		/// Business objects created once per page instance and shared by the load and data-binding
		/// handlers of one request.
		/// </summary>
		private Starts.Mitetor.TravelBusiness.Search search = new Starts.Mitetor.TravelBusiness.Search();
		private Plan plan = new Plan();
		private SystemSetup sysOZDate = new SystemSetup();
		
		/// <summary>
		/// Both roots are read from appSettings when the page is constructed. root_url prefixes
		/// this application's pages and message file, and htl_url prefixes facility pages and
		/// images.
		/// </summary>
		string	root_url = ConfigurationSettings.AppSettings["URL_ROOT"];
		string  htl_url  = ConfigurationSettings.AppSettings["URL_ROOT_HTL"];

		//****************************************************************************
		//	処理名：　ページロード
		//    機能：　画面（dtlNewFacilityList）に新規プランの施設をデータ表示する。
		//  　備考：　
		//****************************************************************************
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Defaults the SSHEADKIND session entry to "H" only when it is missing, so a value set
			// earlier is kept.
			if(Session["SSHEADKIND"]==null) Session.Add("SSHEADKIND","H");

			// The search and binding run only on the first GET; a postback such as the reserve
			// button skips them, so the lists keep their view state.
			if( !IsPostBack ){
				//ページ番号取得
				if( Request["PAGENUM"] != null ){ m_iCurPageNum = System.Convert.ToInt32(Request["PAGENUM"].ToString()); }
				// Any exception in the search or binding sends the user to the common error page
				// instead of a partial list.
				try{
					m_nowDate = m_nowDate.AddHours(sysOZDate.OZDate);
					int			msg_id			    = 1;				//	エラーメッセージＩＤ
					// Must run first: it sets the m_ condition fields and the condition labels
					// that ShowStayingPlanListConditions and all link builders read.
					GetReSerachConditions();														//	再検索で受け取った値をページにセットする
					ShowStayingPlanListConditions();												//	画面ヘッダ部の「宿泊プラン」「部屋クラス」をデータ表示する

					//	新規プランリストをデータテーブルに格納
					DataTable	dt_new_facilitylist = plan.GetNewPlanFacilityList(msg_id,m_nowDate.AddDays(-14),m_nowDate,m_lodgNum,m_roomClassID,m_planTypeID,m_roomTypeID);

					//	データの件数が０件の場合、もとの画面に戻るよう「条件にあったプランはありません」というメッセージを表示し、ラベルボックスを消す
					if( dt_new_facilitylist.Rows.Count <= 0 ){
						// An empty result shows the RESULT_NONE message from the HotelSearch
						// section of MsgCom.msg and hides the result table. The empty table is
						// still passed on, so the count labels read "0件" and the previous and next
						// links are hidden.
						Starts.Mitetor.Common.CommApi api = new Starts.Mitetor.Common.CommApi();
						api.psFile = Server.MapPath(root_url + "Message/MsgCom.msg");
						api.psSec = "HotelSearch";
						api.psKey = "RESULT_NONE";
						lblErrorMsg.Text = api.GetValFile();
						tblSearch.Visible = false;
					}
					//	ページ番号により、データテーブルを再構成する
					dt_new_facilitylist = ReSetRsltList( dt_new_facilitylist );
				
					//	データ表示
					this.dtlNewFacilityList.DataSource = dt_new_facilitylist;
					// DataBind raises dtlNewFacilityList_ItemDataBound once per facility row, and
					// that handler runs further queries and a nested bind for each row.
					this.dtlNewFacilityList.DataBind();
					//	ページリンクリスト用データセット
					this.dlPageNum.DataSource = CreateDataSource();
					// Binding raises dlPageNum_ItemDataBound for each page number so that each
					// link carries the current conditions.
					this.dlPageNum.DataBind();
					//キャッシュクリア
					NoCache();
				}
				catch
				{
					// Redirects to the shared error page with the ScrErr3002 key in the query
					// string.
					this.Response.Redirect( ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr3002=" );
				}			
			}
		}

		//****************************************************************************
		//	関数名：　GetReSerachConditions
		//    機能：　受け取った値をページにセットする
		//  　備考：
		//****************************************************************************
		private void GetReSerachConditions()
		{
			//	宿泊施設プラン一覧（条件リストの「宿泊人数」「部屋クラス」「プランタイプ」「部屋タイプ」）
			if(Request["ACT"] != null)
			{
				// When ACT is present, the conditions start from the values saved in the session
				// by earlier requests, so a link that carries only some conditions still keeps the
				// others.
				if(Session["SS_LODGING_NUM"] != null) m_lodgNum = int.Parse(Session["SS_LODGING_NUM"].ToString());
				if(Session["SS_ROOMCLASS_ID"] != null) m_roomClassID = Session["SS_ROOMCLASS_ID"].ToString();
				if(Session["SS_PLANTYPE_ID"] != null) m_planTypeID = Session["SS_PLANTYPE_ID"].ToString();
				if(Session["SS_ROOMTYPE_ID"] != null) m_roomTypeID = Session["SS_ROOMTYPE_ID"].ToString();

				//	宿泊人数が「指定なし」以外のものが押された場合、と「指定なし」の場合で処理が異なる。
				if(Request["LODGNUM"] != null) 
				{
					// A value in the query string overrides the session value and is saved back to
					// the session. The "no preference" link sends -1, so the saved value also
					// becomes -1 and the guest-count label stays blank.
					m_lodgNum = System.Convert.ToInt32(Request["LODGNUM"].ToString());
					Session.Add("SS_LODGING_NUM", Request["LODGNUM"]);
				}
				//	部屋クラスが「指定なし」以外のものが押された場合
				if(Request["ROOMCLASSID"] != null)
				{
					// The "no preference" room-class link sends ROOMCLASSID=-1 without
					// ROOMCLASSNAME, so the stored name becomes null and the room-class label
					// below stays empty.
					m_roomClassID = Request["ROOMCLASSID"].ToString();
					Session.Add("SS_ROOMCLASS_ID", Request["ROOMCLASSID"]);
					Session.Add("SS_ROOMCLASS_NAME", Request["ROOMCLASSNAME"]);
				}
				//	プランタイプが「指定なし」以外が押された場合
				if(Request["PLANTYPEID"] != null)
				{
					m_planTypeID = Request["PLANTYPEID"].ToString();
					Session.Add("SS_PLANTYPE_ID", Request["PLANTYPEID"]);
					Session.Add("SS_PLANTYPE_NAME", Request["PLANTYPENAME"]);
				}
				//	部屋タイプが「指定なし」以外が押された場合
				if(Request["ROOMTYPEID"] != null)
				{
					m_roomTypeID = Request["ROOMTYPEID"].ToString();
					Session.Add("SS_ROOMTYPE_ID", Request["ROOMTYPEID"]);
					Session.Add("SS_ROOMTYPE_NAME", Request["ROOMTYPENAME"]);
				}
			}
			//	条件リストの左側のリンクを押したとき（宿泊プラン一覧に戻る）
			else
			{
				// Without ACT the page is treated as a fresh entry: every search entry in the
				// session is removed and all conditions stay at their -1 defaults.
				ClearSession();
			}
			
			// Shows the shifted current date in Japanese year, month and day form, for example
			// 2024年03月05日.
			lblNowDate.Text = m_nowDate.ToString("yyyy年MM月dd日");
			//	宿泊人数条件の表示
			if(m_lodgNum != -1) lblLodg_Num.Text = m_lodgNum.ToString() + "人";
			//	部屋クラス条件の表示
			if(Session["SS_ROOMCLASS_NAME"] != null && Session["SS_ROOMCLASS_NAME"].ToString() != "") lblRoomClass.Text = HttpUtility.HtmlEncode(Session["SS_ROOMCLASS_NAME"].ToString());
			//	プランタイプ条件の表示
			if(Session["SS_PLANTYPE_NAME"] != null && Session["SS_PLANTYPE_NAME"].ToString() != "") lblPlanType.Text = HttpUtility.HtmlEncode(Session["SS_PLANTYPE_NAME"].ToString());
			//	部屋タイプ条件の表示
			if(Session["SS_ROOMTYPE_NAME"] != null && Session["SS_ROOMTYPE_NAME"].ToString() != "") lblRoomType.Text = HttpUtility.HtmlEncode(Session["SS_ROOMTYPE_NAME"].ToString());
		}
		
		//****************************************************************************
		//	　関数名：　ShowStayingPlanListConditions
		//    機能：　条件リストヘッダをデータベースから取得して表示します。
		//  　備考：
		//****************************************************************************
		private void ShowStayingPlanListConditions()
		{
			//****************************************************************************
			//	宿泊人数　リスト
			//****************************************************************************
			// 宿泊人数のDATASOURCEとDATABIND
			dtlLodgNumList.DataSource = CreatLodgNumList();
			// Each row binds through dtlLodgNumList_ItemDataBound, which reads m_ fields and
			// labels already set by GetReSerachConditions.
			dtlLodgNumList.DataBind();

			
			//****************************************************************************
			//	部屋クラス　リスト
			//****************************************************************************
			// 部屋クラスデータテーブル取得
			System.Data.DataTable	dt_roomClassList = search.GetRoomClassList();

			// 部屋クラスのDATASOURCEとDATABIND
			dtlRoomClassList.DataSource = dt_roomClassList;
			// Like the other condition lists, the data comes straight from the Search object, and
			// the links are built per row in dtlRoomClassList_ItemDataBound.
			dtlRoomClassList.DataBind();
	
			
			//****************************************************************************
			//	プランタイプ　リスト
			//****************************************************************************
			//	プランタイプデータテーブル取得
			System.Data.DataTable	dt_planTypeList = search.GetPlanTypeList();

			//	プランタイプのDATASOURCEとDATABIND
			dtlPlanTypeList.DataSource = dt_planTypeList;
			dtlPlanTypeList.DataBind();


			//****************************************************************************
			//	部屋タイプ　リスト
			//****************************************************************************
			//	部屋タイプデータテーブル取得
			string str = "1";

			// The room-type list is always requested with the fixed argument "1".
			System.Data.DataTable	dt_roomTypeList	= search.GetRoomTypeList(str);

			//	部屋タイプのDATASOURCEとDATABIND	
			dtlRoomTypeList.DataSource = dt_roomTypeList;
			// The four "no preference" links below each reset their own condition to -1 and carry
			// the other three conditions from the current fields and label texts.
			dtlRoomTypeList.DataBind();
						
			//****************************************************************************
			//	各条件の「指定なし」リンクにナビゲーションURLを設定
			//****************************************************************************
			hylLodgNum0.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&LODGNUM=-1&ROOMCLASSID=" + m_roomClassID + 
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text +
				"&ROOMTYPEID=" + m_roomTypeID + 
				"&ROOMTYPENAME=" + lblRoomType.Text;

			// Resets only the room class and carries the guest count, plan type and room type. It
			// sends no ROOMCLASSNAME, so the stored room-class name is cleared when
			// GetReSerachConditions handles the link.
			hylRooClass0.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&ROOMCLASSID=-1&LODGNUM=" + m_lodgNum + 
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text +
				"&ROOMTYPEID=" + m_roomTypeID + 
				"&ROOMTYPENAME=" + lblRoomType.Text;

			// Resets only the plan type, carrying the guest count, room class and room type along
			// with their display names.
			hylPlanType0.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&PLANTYPEID=-1&LODGNUM=" + m_lodgNum +
				"&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&ROOMTYPEID=" + m_roomTypeID + 
				"&ROOMTYPENAME=" + lblRoomType.Text;

			// Resets only the room type, carrying the guest count, room class and plan type.
			hylRoomType0.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&ROOMTYPEID=-1&LODGNUM=" + m_lodgNum +
				"&&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text;
		}

		//****************************************************************************
		//	　関数名：　CreatLodgNumList
		//    機能：　宿泊人数リストを作る関数
		//  　備考：
		//****************************************************************************
		private DataTable CreatLodgNumList()
		{
			// Builds the guest-count choices in memory rather than from the database, with a VALUE
			// column used for the link and a TEXT column for display.
			System.Data.DataTable lodgNumList = new DataTable();

			//	宿泊人数型
			lodgNumList.Columns.Add(new DataColumn("VALUE", typeof(System.String)));
			//	更新名称
			lodgNumList.Columns.Add(new DataColumn("TEXT", typeof(System.String)));

			DataRow dataRow = lodgNumList.NewRow();
			
			// Produces exactly four rows, 1 to 4. For i = 2, VALUE becomes "2" and TEXT becomes
			// "2名".
			for(int i=1 ; i <= 4 ; i++){
				dataRow = lodgNumList.NewRow();
				dataRow["VALUE"] = i;
				dataRow["TEXT"] = i.ToString() + "名";
				lodgNumList.Rows.Add(dataRow);
			}
			return lodgNumList;
		}

		//****************************************************************************
		//	　関数名：　ReSetRsltList
		//    機能：　受け取ったデータテーブルをページ番号により再構成する。
		//  　備考：
		//****************************************************************************
		private System.Data.DataTable ReSetRsltList( DataTable FacilityList )
		{
			//	データテーブルの行数を「全件表示数」に格納
			m_iTotalCount = FacilityList.Rows.Count;
			//	開始行を設定
			int iStartCount = ( ( m_iCurPageNum - 1 ) * CNT_INPAGE ) + 1;	
			//	終了行を設定
			int iEndCount = ( m_iCurPageNum * CNT_INPAGE );		
			//	終了行が全件表示数を越える場合、終了行を最終行に設定
			if( iEndCount >= m_iTotalCount ){ iEndCount = m_iTotalCount; }
			
			//	全件数及び現在データ表示件数をラベルにセット
			lblCount.Text = m_iTotalCount.ToString() + "件";
			// Example with 45 rows on page 2: the start row is (2-1)*30+1 = 31 and the end row is
			// 60, clipped to 45, so the label reads "31～45件" and lblCount reads "45件".
			lblNumber.Text =  iStartCount.ToString() + "～" + iEndCount.ToString() + "件";
			//	0件の際はラベルに０件を表示
			if( m_iTotalCount <= 0 )lblNumber.Text = "0件";
				
			//	表示するデータ行以外は削除する。
			int	i; 
			// Each pass compares the original row position i with the page bounds. Rows before the
			// page are always removed at index 0, so once they are gone the page's rows sit at
			// indexes 0 to CNT_INPAGE-1. Rows after the page are then removed at index CNT_INPAGE.
			for( i = 0; i < m_iTotalCount; i++ ){
                // Example with 45 rows on page 2: i = 0..29 removes index 0 thirty times, leaving
                // the 15 rows numbered 31 to 45. On page 1, i = 30..44 removes index 30 fifteen
                // times, leaving 30 rows.
                if( i < iStartCount - 1 ){					FacilityList.Rows.RemoveAt( 0 );				}
				else if( i >= iEndCount ){					FacilityList.Rows.RemoveAt( CNT_INPAGE );				}
			}

			// The same DataTable instance is returned after being changed in place.
			return FacilityList;
		}

		//****************************************************************************
		//	関数名：　CreateDataSource
		//	機能　：　ページリンクリスト用のデータテーブルの作成
		//  備　考：
		//****************************************************************************
		private DataView CreateDataSource()
		{
			//	現在の最終ページを取得
			int PageCount = m_iTotalCount / CNT_INPAGE;
			//	端数がある場合は1ページ加算
			if( m_iTotalCount % CNT_INPAGE != 0 ){ PageCount = PageCount + 1; }
			//	次ページ・前ページのLinkURLを設定する
			SetEnable( PageCount );

			//	「現在選択されているページ番号(m_iCurPageNum)」から4を引いた値を開始ページ番号とする
			int StartNumber = m_iCurPageNum - 4;
			//	0以下にはならないようにする。
			if( StartNumber <= 0 ){
				// The page links form a window that starts four pages before the current page,
				// never below page 1. Example: on page 7 of 20 the window starts at 3, and on page
				// 2 it starts at 1.
				StartNumber = 1;
			}
		
			//	新規テーブル作成
			DataTable table = new DataTable();
			// A single string column named PageNum feeds the LinkPageNum hyperlink in each
			// dlPageNum item.
			table.Columns.Add( new DataColumn( "PageNum", typeof( string ) ) );
			DataRow row;
	
			int	i;
			// PageCount is the row count divided by 30, rounded up. For example, 95 rows give 3
			// full pages plus one partial page, so PageCount is 4.
			for(  i = StartNumber; i <= PageCount; i++ ){
				//	PageNum格納
				row = table.NewRow();
				row[0] = i.ToString();
				table.Rows.Add( row );
				// Stops after CNT_MAXPAGE rows. Example: starting at page 3 with 20 pages, the
				// links are pages 3 through 12.
				if( ( i - StartNumber + 1 ) == CNT_MAXPAGE ){ break; }
			}		

			//	データビューを作成
			return new DataView( table );
		}

		//****************************************************************************
		//	関数名：　SetEnable
		//	機　能：　ナビゲーションのLinkURLを設定する
		//  　備　考：
		//****************************************************************************
		private void	SetEnable( int PageCount )
		{
			//	戻るボタン設定
			LinkPrevU.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&PAGENUM=" + Convert.ToString( m_iCurPageNum - 1 )+ "&LODGNUM=" + m_lodgNum + "&ROOMCLASSID=" +m_roomClassID + "&ROOMCLASSNAME="+lblRoomClass.Text + "&PLANTYPEID=" +m_planTypeID + "&PLANTYPENAME="+lblPlanType.Text + "&ROOMTYPEID=" +m_roomTypeID + "&ROOMTYPENAME="+lblRoomType.Text + "";
			// The upper and lower previous links get the same URL: one page back with all current
			// conditions.
			LinkPrevD.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&PAGENUM=" + Convert.ToString( m_iCurPageNum - 1 )+ "&LODGNUM=" + m_lodgNum + "&ROOMCLASSID=" +m_roomClassID + "&ROOMCLASSNAME="+lblRoomClass.Text + "&PLANTYPEID=" +m_planTypeID + "&PLANTYPENAME="+lblPlanType.Text + "&ROOMTYPEID=" +m_roomTypeID + "&ROOMTYPENAME="+lblRoomType.Text + "";
			// On the first page or with no results, the upper previous link keeps its control but
			// loses its URL, while the lower one is hidden entirely.
			if( m_iCurPageNum == 1 || m_iTotalCount == 0){
				LinkPrevU.NavigateUrl = "";
				LinkPrevD.Visible = false;
			}else{
				LinkPrevD.Visible = true;
			}

			//	次ボタン設定
			LinkNextU.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&PAGENUM=" + Convert.ToString( m_iCurPageNum + 1 )+ "&LODGNUM=" + m_lodgNum + "&ROOMCLASSID=" +m_roomClassID + "&ROOMCLASSNAME="+lblRoomClass.Text + "&PLANTYPEID=" +m_planTypeID + "&PLANTYPENAME="+lblPlanType.Text + "&ROOMTYPEID=" +m_roomTypeID + "&ROOMTYPENAME="+lblRoomType.Text + "";
			// Both next links point one page forward with all current conditions.
			LinkNextD.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&PAGENUM=" + Convert.ToString( m_iCurPageNum + 1 )+ "&LODGNUM=" + m_lodgNum + "&ROOMCLASSID=" +m_roomClassID + "&ROOMCLASSNAME="+lblRoomClass.Text + "&PLANTYPEID=" +m_planTypeID + "&PLANTYPENAME="+lblPlanType.Text + "&ROOMTYPEID=" +m_roomTypeID + "&ROOMTYPENAME="+lblRoomType.Text + "";
			// On the last page, or when there are no results, the upper next link loses its URL
			// and the lower one is hidden. Example: with 4 pages, page 4 hides the lower next
			// link.
			if( ( m_iCurPageNum == PageCount ) || ( m_iTotalCount == 0 ) ){
				LinkNextU.NavigateUrl = "";
				LinkNextD.Visible = false;
			}else{
				LinkNextD.Visible = true;
			}
		}
		
		//****************************************************************************
		//	　関数名：　dlPageNum_ItemDataBound
		//    機能：　ページリンクリスト bind後のイベント
		//  　備考：
		//****************************************************************************
		private void dlPageNum_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			//	ページ番号のページリンクを設定
			HyperLink LinkPageNum = ( HyperLink )e.Item.FindControl( "LinkPageNum" );
			// LinkPageNum.Text holds the PageNum value bound in the template, and it becomes the
			// PAGENUM of the link.
			LinkPageNum.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&PAGENUM=" + LinkPageNum.Text + "&LODGNUM=" + m_lodgNum + "&ROOMCLASSID=" +m_roomClassID + "&ROOMCLASSNAME="+lblRoomClass.Text + "&PLANTYPEID=" +m_planTypeID + "&PLANTYPENAME="+lblPlanType.Text + "&ROOMTYPEID=" +m_roomTypeID + "&ROOMTYPENAME="+lblRoomType.Text + "";
			// The current page's number is shown in bold with no URL, so it cannot be clicked.
			if( System.Convert.ToInt32( LinkPageNum.Text ) == m_iCurPageNum ){
				LinkPageNum.Font.Bold = true;
				LinkPageNum.NavigateUrl = "";
			}

		}

		//****************************************************************************
		//	　関数名：　dtlNewFacilityList_ItemDataBound
		//    機能：　宿泊施設一覧・施設紹介部分にデータ表示する。
		//  　備考：
		//****************************************************************************
		private void dtlNewFacilityList_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			/// ①施設紹介フィールドの改行 "\n" を <BR> に置換える
			Label lblHotelIntroduction = (Label)e.Item.FindControl("lblHotelIntroduction");
			// Converts line breaks in the introduction to HTML breaks so that they show in the
			// label.
			lblHotelIntroduction.Text = lblHotelIntroduction.Text.Replace("\n","<br>");
			
			/// ②施設写真と文字のリンクを設定する
			HyperLink		hylHotel     = (HyperLink)e.Item.FindControl("hylHotel");
			HyperLink		hylHotelName = (HyperLink)e.Item.FindControl("hylHotelName");
			System.Web.UI.WebControls.Image			imgHotel     = (System.Web.UI.WebControls.Image)e.Item.FindControl("imgHotel");
			
            // The template binds the facility ID into NavigateUrl. It is padded to four digits (12
            // becomes "0012"), and that padded form is used for every URL and lookup below.
            string strFacilityId = hylHotelName.NavigateUrl.PadLeft(4, '0');
            // The facility page URL is htl_url followed by the padded ID, and the photo link
            // reuses it.
            hylHotelName.NavigateUrl = htl_url + strFacilityId; 

			hylHotel.NavigateUrl = hylHotelName.NavigateUrl;
			// The bound image URL holds a "0000" placeholder, which is replaced with the padded ID
			// and prefixed with htl_url. For example, "0000/a.jpg" becomes "0012/a.jpg" under
			// htl_url.
			imgHotel.ImageUrl = htl_url + imgHotel.ImageUrl.Replace("0000",strFacilityId);
			
			string strFacilityName = "";
			string strPrefecturename = "";
			string strAreaname = "";
			
			// The padded ID is converted back to an integer for the facility lookup. If nothing is
			// found, the three strings stay empty.
			GetImageAltData(System.Convert.ToInt32(strFacilityId),out strFacilityName,out strPrefecturename,out strAreaname);

			// The alt text has the form "facility prefecture・area"; when the lookups return
			// nothing it is only " ・".
			imgHotel.AlternateText = strFacilityName + " " + strPrefecturename + "・" + strAreaname;
			
			/// ③「 ○○ホテルの全プランをチェックする」リンクを表示する
			int intPlanCnt = plan.GetPlanListCountByFacility(strFacilityId);
			HyperLink hylAllPlan = (HyperLink)e.Item.FindControl("hylAllPlan");
			hylAllPlan.NavigateUrl = htl_url + strFacilityId;
			hylAllPlan.Text = "全" + intPlanCnt.ToString() + "プランをチェックする";

			/// ④プラン情報をセットする
			DataTable dt_plan_list = 
				plan.GetNewPlanList(
				int.Parse(strFacilityId), 
				m_lodgNum,
				m_roomClassID, 
				m_planTypeID, 
				m_roomTypeID, 
				-1,
				m_nowDate
				);

			//	格納できた件数分ループ
			int	i;
			// Keeps the first five plans. When a row at i >= 5 is removed, i is decremented so
			// that index 5 is checked again as the table shrinks. Example: with 8 rows, index 5 is
			// removed three times, leaving 5.
			for( i = 0; i < dt_plan_list.Rows.Count; i++){					
				//	全プラン数が５件以下だったら全部表示、６件以上だったら５件に制限
				if( i >= 5   ){	dt_plan_list.Rows.RemoveAt( i-- );				}
			}

			// The nested plan list is created per facility item, so its row handler has to be
			// attached here, before its DataBind, rather than in InitializeComponent.
			DataList dtlPlan = (DataList) e.Item.FindControl("dtlPlan");
			dtlPlan.ItemDataBound+=new DataListItemEventHandler(dtlPlan_ItemDataBound);
			dtlPlan.DataSource = dt_plan_list;
			dtlPlan.DataBind();			
		}
		
		//****************************************************************************
		//	　関数名：　dtlPlan_ItemDataBound
		//    機能：　データバインドしたプランにリンクを設定する
		//  　備考：
		//****************************************************************************
		private void dtlPlan_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			// Rows after the first show the pnlLine separator, so the first plan in each facility
			// has no line above it.
			int index = e.Item.ItemIndex;
			if(index != 0)
			{
				Panel pnlLine = (Panel)e.Item.FindControl("pnlLine");
				pnlLine.Visible = true;
			}

			// The facility ID is padded to four digits, as in the facility row, so plan links
			// match the facility URLs.
			string strFacilityId = ((Label)e.Item.FindControl("lblFacilityId")).Text.PadLeft(4,'0');
			string strPlanId = ((Label)e.Item.FindControl("lblPlanId")).Text;
			
			string strLodgNum_Min = ((Label)e.Item.FindControl("lblLodgNum_Min")).Text;
			string strLodgNum_Max = ((Label)e.Item.FindControl("lblLodgNum_Max")).Text;

			// When the minimum and maximum guest counts differ as strings, the minimum label shows
			// the range, for example "2～4". The local strLodgNum_Min keeps the original value.
			if(strLodgNum_Min.CompareTo(strLodgNum_Max) != 0)
			{
				((Label)e.Item.FindControl("lblLodgNum_Min")).Text = strLodgNum_Min+ "～" +strLodgNum_Max;
			}


			string strLodg_Num = "-1";
			
			if(m_lodgNum != -1) 
			{
				strLodg_Num = m_lodgNum.ToString();
			}
			else
			{
				if(strLodgNum_Min == "1")
				{
					if(Int32.Parse(strLodgNum_Max) < 2)
						strLodg_Num = "1";
					else
						strLodg_Num = "2";
				}
				else
				{
					strLodg_Num = strLodgNum_Min;
				}
			}
			
			string strPlanCategory = ((Label)e.Item.FindControl("lblPlanCategory")).Text;
			
			HyperLink hylPlan = (HyperLink)e.Item.FindControl("hylPlan");
			System.Web.UI.WebControls.Image imgPlanCategoryIcon = (System.Web.UI.WebControls.Image)e.Item.FindControl("imgPlanCategoryIcon");

			// The plan category picks the link target and icon. Categories "0", "3" and "4" open a
			// page under the facility's folder on htl_url, and "5" opens PlanDetail.aspx with the
			// plan, facility, category and guest count. Any other value leaves the bound link and
			// icon unchanged.
			switch(strPlanCategory)
			{
				case "0":
					hylPlan.NavigateUrl = htl_url + 
						strFacilityId + 
						"/8800.aspx";
					imgPlanCategoryIcon.ImageUrl = htl_url + "images/oz.gif";
					break;
				case "3":
					hylPlan.NavigateUrl = htl_url + 
						strFacilityId + 
						"/single.aspx";
					imgPlanCategoryIcon.ImageUrl = htl_url + "images/oz_single.gif"; 
					break;
				case "4":
					hylPlan.NavigateUrl = htl_url + 
						strFacilityId +
						"/girls.aspx";
					imgPlanCategoryIcon.ImageUrl = htl_url + "images/oz_girls.gif"; 
					break;
				case "5":
					// Only this category carries the guest condition (PSN), which is -1 when no
					// guest count was chosen.
					hylPlan.NavigateUrl = root_url + "Search/PlanDetail.aspx?PID=" + 
						strPlanId + "&FID=" + 
						strFacilityId + "&CID=" + 
						strPlanCategory + "&PSN=" + 
						m_lodgNum; 
					imgPlanCategoryIcon.ImageUrl = htl_url + "images/ya.gif"; 
					break;
				default:
					break;
			}

	
			ImageButton imgbtReserve = (ImageButton)e.Item.FindControl("imgbtReserve");
			// The reserve button image always comes from the htl_url images folder, whatever the
			// category.
			imgbtReserve.ImageUrl = htl_url + "images/reserve.gif";
		}


		//****************************************************************************
		//	　関数名：　ClearSession
		//    機能：　Sessionをクリアする
		//  　備考：
		//****************************************************************************
		private void ClearSession()
		{
			// Removes every search-related session entry, including area, dates and prices that
			// this page never sets, so a fresh entry starts with no leftover conditions.
			Session.Remove("SS_AREA_ID");
			Session.Remove("SS_AREA_NAME");
			Session.Remove("SS_CHECK_IN_DAY");
			Session.Remove("SS_STAY_DAY");
			Session.Remove("SS_LODGING_NUM");
			Session.Remove("SS_MIN_PRICE");
			Session.Remove("SS_MAX_PRICE");
			Session.Remove("SS_ROOMCLASS_ID");
			Session.Remove("SS_ROOMCLASS_NAME");
			Session.Remove("SS_PLANTYPE_ID");
			Session.Remove("SS_PLANTYPE_NAME");
			Session.Remove("SS_ROOMTYPE_ID");
			Session.Remove("SS_ROOMTYPE_NAME");
		}

		//***********************************************
		//	　関数名：　GetImageAltData
		//    機能：　画像に表示する文言を編集する
		//  　備考：
		//***********************************************
		private void GetImageAltData(int nFacilityID,out string facilityname,out string prefecturename,out string areaname)
		{
			// The outputs are set to empty strings first, so callers get blanks when the facility
			// or area is not found.
			int			nAreaID_l		= -1;
			facilityname = "";
			prefecturename	= "";
			areaname		= "";

			DataTable	dtrFacility		= null;
			DataTable	dtrFacilityInfo	= null;
			
			Facility		facility		= new Facility();
			Area			area			= new Area();
			// The facility row gives the name and the area ID, and the area is looked up only when
			// the facility exists.
			dtrFacility = facility.GetDetail(nFacilityID); 
			if (dtrFacility.Rows.Count > 0)
			{
				facilityname = Convert.ToString(dtrFacility.Rows[0]["S_FACILITY_NAME"]);
				nAreaID_l = Convert.ToInt32(dtrFacility.Rows[0]["N_AREA_ID"]);

				// The prefecture and area names come from the first area row; if there is none,
				// they stay empty.
				dtrFacilityInfo = area.GetDetail(nAreaID_l);

				if (dtrFacilityInfo.Rows.Count > 0)
				{
					prefecturename = Convert.ToString(dtrFacilityInfo.Rows[0]["S_PREFECTURE_NAME"]);
					areaname = Convert.ToString(dtrFacilityInfo.Rows[0]["S_AREA_NAME"]);
				}
			}

		}

		//****************************************************************************
		//	　関数名：　dtlLodgNumList_ItemDataBound
		//    機能：　表示文字列に対してリンクを与える
		//  　備考：
		//****************************************************************************
		private void dtlLodgNumList_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
            // The template binds the guest-count VALUE into NavigateUrl, and that value is
            // replaced by a full link that sets LODGNUM and carries the other three conditions.
            HyperLink hlkLodgNum = (HyperLink)e.Item.FindControl("hlkLodgNum");
            hlkLodgNum.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&LODGNUM=" + hlkLodgNum.NavigateUrl +
                "&ROOMCLASSID=" + m_roomClassID + 
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text +
				"&ROOMTYPEID=" + m_roomTypeID + 
				"&ROOMTYPENAME=" + lblRoomType.Text;
		}

		//****************************************************************************
		//    関数名：　dtlRoomClassList_ItemDataBound
		//    機能：　表示文字列に対してリンクを与える
		//  　備考：
		//****************************************************************************
		private void dtlRoomClassList_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			// The bound NavigateUrl holds the room-class ID and the link text holds its name. Both
			// go into the new URL together with the current guest count, plan type and room type.
			HyperLink hylRooClass = (HyperLink)e.Item.FindControl("hylRooClass");
			hylRooClass.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&ROOMCLASSID=" + hylRooClass.NavigateUrl + "&ROOMCLASSNAME=" + hylRooClass.Text +
				"&LODGNUM=" + m_lodgNum +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text +
				"&ROOMTYPEID=" + m_roomTypeID + 
				"&ROOMTYPENAME=" + lblRoomType.Text;
		}

		//****************************************************************************
		//	　関数名：　dtlPlanTypeList_ItemDataBound
		//    機能：　表示文字列に対してリンクを与える
		//  　備考：
		//****************************************************************************
		private void dtlPlanTypeList_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			// As with room class, the bound ID and text become PLANTYPEID and PLANTYPENAME, and
			// the other conditions are taken from the fields and labels.
			HyperLink hylPlanType = (HyperLink)e.Item.FindControl("hylPlanType");
			hylPlanType.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&PLANTYPEID=" + hylPlanType.NavigateUrl + "&PLANTYPENAME=" + hylPlanType.Text +
				"&LODGNUM=" + m_lodgNum +
				"&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&ROOMTYPEID=" + m_roomTypeID + 
				"&ROOMTYPENAME=" + lblRoomType.Text;
		}

		//****************************************************************************
		//	　関数名：　dtlRoomTypeList_ItemDataBound
		//    機能：　表示文字列に対してリンクを与える
		//  　備考：
		//****************************************************************************
		private void dtlRoomTypeList_ItemDataBound(object sender, System.Web.UI.WebControls.DataListItemEventArgs e)
		{
			// As with room class, the bound ID and text become ROOMTYPEID and ROOMTYPENAME, and
			// the other conditions are carried along.
			HyperLink hylRoomType = (HyperLink)e.Item.FindControl("hylRoomType");
			hylRoomType.NavigateUrl = "Search_NewPlan.aspx?ACT=ACT&ROOMTYPEID=" + hylRoomType.NavigateUrl + "&ROOMTYPENAME=" + hylRoomType.Text +
				"&LODGNUM=" + m_lodgNum +
				"&ROOMCLASSID=" + m_roomClassID +
				"&ROOMCLASSNAME=" + lblRoomClass.Text +
				"&PLANTYPEID=" + m_planTypeID +
				"&PLANTYPENAME=" + lblPlanType.Text;
		}
		

		//****************************************************************************
		//    関数名：　imgbtReserve_Click
		//    機能：　予約申込み画面に遷移する
		//  　備考：
		//****************************************************************************
		protected void imgbtReserve_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{
			//	施設IDの施設名は4桁で設定する
			DataListItem dtlItem = (DataListItem) ((ImageButton)sender).NamingContainer;

			// NamingContainer is the nested plan item that holds the clicked button, so its labels
			// give this plan's facility, plan and guest values.
			string strFacilityId = ((Label)dtlItem.FindControl("lblFacilityId")).Text.PadLeft(4,'0');
	
			// On this postback Page_Load skips the search, so m_lodgNum starts at -1 and is
			// restored from the session only when a real guest count was saved there.
			if(Session["SS_LODGING_NUM"] != null && Session["SS_LODGING_NUM"].ToString() != "-1") m_lodgNum = int.Parse(Session["SS_LODGING_NUM"].ToString());
			string strLodg_Num = "-1";
			string strLodgNum = ((Label)dtlItem.FindControl("lblLodgNum")).Text;
			string strLodgNum_Max = ((Label)dtlItem.FindControl("lblLodgNum_Max")).Text;

			// Picks the guest count for the reservation. A chosen count wins; otherwise a plan
			// with a minimum of 1 gets 1 when its maximum is below 2 and 2 when it is not, and any
			// other plan gets its minimum. Example: minimum 1 and maximum 4 give "2"; minimum 3
			// gives "3".
			if(m_lodgNum != -1) 
			{
				strLodg_Num = m_lodgNum.ToString();
			}
			else
			{
				if(strLodgNum == "1")
				{
					if(Int32.Parse(strLodgNum_Max) < 2)
						strLodg_Num = "1";
					else
						strLodg_Num = "2";
				}
				else
				{
					strLodg_Num = strLodgNum;
				}
			}

			
			
			string strPlanId = ((Label)dtlItem.FindControl("lblPlanId")).Text;
			string strPlanCategory = ((Label)dtlItem.FindControl("lblPlanCategory")).Text;
		
			//Sessionへデータを持たせる
			Session.Add("SS_RSV_FACILITY_ID",		strFacilityId);
			// The reservation target is handed to the calendar page through the session.
			Session.Add("SS_RSV_LODG_NUM",			strLodg_Num);
			Session.Add("SS_RSV_PLAN_ID",			strPlanId);
			Session.Add("SS_RSV_PLAN_CATEGORY",		strPlanCategory);
			// The stay start date and the first calendar date are both today shifted by the OZDate
			// hour offset, in yyyy/MM/dd form.
			Session.Add("SS_RSV_STAY_FROM_DAY",		DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));
			Session.Add("SS_RSV_CAL_FIRST_DATE",	DateTime.Now.AddHours(sysOZDate.OZDate).ToString("yyyy/MM/dd"));

			//リダイレクト
			Server.Transfer( root_url + "Calendar/Rsvlist.aspx" );
		}

		protected override void OnInit(EventArgs e)
		{
		
			//
			// ﾃﾞｻﾞｲﾅ ｻﾎﾟｰﾄ ﾒｿｯﾄﾞ -ｺｰﾄﾞ ｴﾃｨﾀで変更ﾃﾞｰﾀを維持するようになっ
			// ていない可能性があります。
			//
			InitializeComponent();
			// The handlers are wired in InitializeComponent before base.OnInit, so Page_Load and
			// the ItemDataBound handlers are attached before the load and binding events fire.
			base.OnInit(e);
		}
		/// <summary>
		/// Attaches the row-binding handlers of the four condition lists, the facility list and the
		/// page-number list, plus Page_Load. The nested plan list's handler is attached per item
		/// elsewhere.
		/// </summary>
		private void InitializeComponent()
		{
			this.dtlLodgNumList.ItemDataBound+=new DataListItemEventHandler(dtlLodgNumList_ItemDataBound);
			this.dtlRoomClassList.ItemDataBound+=new DataListItemEventHandler(dtlRoomClassList_ItemDataBound);
			this.dtlPlanTypeList.ItemDataBound+=new DataListItemEventHandler(dtlPlanTypeList_ItemDataBound);
			this.dtlRoomTypeList.ItemDataBound+=new DataListItemEventHandler(dtlRoomTypeList_ItemDataBound);
			this.dtlNewFacilityList.ItemDataBound+=new DataListItemEventHandler(dtlNewFacilityList_ItemDataBound);
			this.dlPageNum.ItemDataBound+=new DataListItemEventHandler(dlPageNum_ItemDataBound);
			this.Load += new System.EventHandler( this.Page_Load );

		}

		/// <summary>
		/// Called only after a successful search and bind, so the list is fetched again each time
		/// it is requested.
		/// </summary>
		private void NoCache()
		{
			// Buffers the response, sets an expiry one second in the past with Expires = 0, and
			// sends Cache-Control: no-cache, so browsers and proxies should not reuse a stored
			// copy of the page.
			Response.Buffer = true;
			Response.ExpiresAbsolute = DateTime.Now.AddSeconds(-1);
			Response.Expires = 0;
			Response.CacheControl = "no-cache";
		}
	}
}
