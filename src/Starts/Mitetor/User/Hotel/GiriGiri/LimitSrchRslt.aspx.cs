/*
 * Shows the results of a limited-plan hotel search as a day-by-day table, reached from LimitSrch
 * through Server.Transfer. On the first request, Page_Load takes the previous page's search
 * conditions, fills the summary labels, and runs Search.GetGiriListBySearch. SetSearchTable then
 * groups the returned rows into an outer table with one row per shown day, each row holding its
 * own inner DataTable. rpRsltDay binds the outer table, and OutDataBound binds each inner table to
 * the nested rpRsltRow. After binding, the code sets rowspans, weekend and holiday colours and row
 * tags. Plan details clicked in the table are kept in session; when SSGIRIGIRIRESERVE is "G",
 * Page_Load packs them for the login page instead.
 */
using System;
using System.Configuration;
using System.Data;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Common.User;

namespace Starts.Mitetor.User.Hotel.GiriGiri
{
	/// <summary>
	/// LimitSrchRslt の概要の説明です。
	/// </summary>
	public class LimitSrchRslt : System.Web.UI.Page
	{
		//コントロール定義
		protected System.Web.UI.WebControls.Label lblFacilityName;
		protected System.Web.UI.WebControls.Label lblCheckInDate;
		protected System.Web.UI.WebControls.Label lblRoomType;
		protected System.Web.UI.WebControls.Label lblPlanBasePrice;
		protected System.Web.UI.WebControls.ImageButton ImageButton1;
		protected System.Web.UI.WebControls.Label lblRsltDate;
		protected System.Web.UI.WebControls.Label lblRsltDayOfWeek;
		protected System.Web.UI.WebControls.Label lblRsltFacility;
		protected System.Web.UI.WebControls.LinkButton lkbRsltPlanName;
		protected System.Web.UI.WebControls.Label lblRsltAreaName;
		protected System.Web.UI.WebControls.Label lblRsltNormalPrice;
		protected System.Web.UI.WebControls.Label lblRsltDispPrice;
		protected System.Web.UI.WebControls.Label lblRsltPercent;
		protected System.Web.UI.WebControls.Repeater rpRsltDay;
		protected System.Web.UI.WebControls.ImageButton imgBackFirst;
		protected System.Web.UI.WebControls.ImageButton imgBackScond;
		protected System.Web.UI.WebControls.Repeater rpRsltRow;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdDate;
		protected System.Web.UI.HtmlControls.HtmlTableCell tdDofW;
		protected System.Web.UI.WebControls.LinkButton lblRsltDetail;

		/// <summary>
		/// lblCheckInFrom holds the raw check-in string from the previous page, which is either a
		/// single date or "-1," followed by a start date; SetSearchTable reads it back from this
		/// label.
		/// </summary>
		protected System.Web.UI.WebControls.Label lblCheckInFrom;
		protected System.Web.UI.WebControls.Label lblLodgNum;
		protected System.Web.UI.WebControls.ImageButton imgFacility;
		protected System.Web.UI.WebControls.Label lblRsltLodgNum;
		protected System.Web.UI.WebControls.Label lblLiquidation;
		protected System.Web.UI.WebControls.Label lblTime;
		protected System.Web.UI.WebControls.Label lblRsltPlanId;
		protected System.Web.UI.WebControls.Label lblRsltFacilityId;
		protected System.Web.UI.WebControls.Label lblRsltBasePrice;
		protected System.Web.UI.WebControls.HyperLink hlCom;
	
		/// <summary>
		/// These backing fields are reached only through the public properties below;
		/// GotoPopup_Repeater declares same-named locals that shadow them, so its values never land
		/// here.
		/// </summary>
		string strCheckInFrom;
		string strFacilityId;
		string strFacilityName;
		string strPlanName;
		string strPlanId;
		string strLodgingMin;
		string strLodgingMax;
		string strPlanNormalPrice;
		string strPlanDispPrice;
		string strPlanBasePrice;
		string strPlanTypeId;
		string strRoomId;
		string strAreaId;

		public string AreaId
		{
			get{return strAreaId;}
			set{strAreaId=value;}
		}
		public string PlanTypeId
		{
			get{return strPlanTypeId;}
			set{strPlanTypeId=value;}
		}

		public string RoomId
		{
			get{return strRoomId;}
			set{strRoomId=value;}
		}

		public string PlanNormalPrice
		{
			get{return strPlanNormalPrice;}
			set{strPlanNormalPrice=value;}
		}

		public string PlanDispPrice
		{
			get{return strPlanDispPrice;}
			set{strPlanDispPrice=value;}
		}

		public string PlanBasePrice
		{
			get{return strPlanBasePrice;}
			set{strPlanBasePrice=value;}
		}

		public string LodgingMin
		{
			get{return strLodgingMin;}
			set{strLodgingMin=value;}
		}

		public string LodgingMax
		{
			get{return strLodgingMax;}
			set{strLodgingMax=value;}
		}

		public string PlanName
		{
			get{return strPlanName;}
			set{strPlanName=value;}
		}

		public string PlanId
		{
			get{return strPlanId;}
			set{strPlanId=value;}
		}

		/// <summary>
		/// 入室日( 2004/2/28等)
		/// </summary>
		public string CheckInFrom
		{
			get{return strCheckInFrom;}
			set{strCheckInFrom=value;}
		}

		/// <summary>
		/// 施設ID
		/// </summary>
		public string FacilityId
		{
			get{return strFacilityId;}
			set{strFacilityId=value;}
		}

		/// <summary>
		/// 施設名称
		/// </summary>
		public string FacilityName
		{
			get{return strFacilityName;}
			set{strFacilityName=value;}
		}

		/// <summary>
		/// Checks SSHEADKIND first, then handles a pending reservation hand-off, and only then, on
		/// a non-postback request, builds the result screen.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Response.Redirect(string) ends the response, so the code below runs only when
			// SSHEADKIND is present and equals "H".
			if( Session["SSHEADKIND"] == null)Response.Redirect("http://www.hotel-portal.example/");
			else
				if( !Session["SSHEADKIND"].ToString().Equals("H"))Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"]+"Error/Error.aspx?ScrErr30004=");
				
			// A pending hand-off flagged "G" sends the stored plan details to the login page
			// instead of showing results.
			if( Session["SSGIRIGIRIRESERVE"] != null )
			{
				if( Session["SSGIRIGIRIRESERVE"].ToString().Equals("G"))
				{
					//予約対象プラン情報の文字列を作成し、ログイン画面へ引き渡す
					System.Text.StringBuilder strbi = new System.Text.StringBuilder();
					// The packed fields are positional, in this order: facility name, facility id,
					// lodging max, lodging min, plan name, plan id, normal price, base price,
					// display price, plan type id, area id, check-in, room id, head kind. Every
					// key must be set, because ToString on a missing entry throws.
					strbi.Append(Session["SSFACILITYNAME"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSFACILITYID"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSLODGINGMAX"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSLODGINGMIN"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSPLANNAME"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSPLANID"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSPLANNORMALPRICE"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSPLANBASEPRICE"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSPLANDISPPRICE"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSPLANTYPEID"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSAREAID"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSCHECKINFROM"].ToString());
					strbi.Append(",");
					strbi.Append(Session["SSROOMID"].ToString());
					strbi.Append(",");
					// Append(object) turns the value into a string; the guard above has already
					// made it "H".
					strbi.Append(Session["SSHEADKIND"]);

					//遷移
					Session.Remove("SSGIRIGIRIRESERVE");
					// SSGIRIGIRIRESERVE was removed just above, so the next load shows results
					// again. The plan keys are cleared as well, but SSHEADKIND is kept.
					Session.Remove("SSFACILITYNAME");
					Session.Remove("SSFACILITYID");
					Session.Remove("SSPLANNAME");
					Session.Remove("SSPLANID");
					Session.Remove("SSLODGINGMAX");
					Session.Remove("SSLODGINGMIN");
					Session.Remove("SSPLANBASEPRICE");
					Session.Remove("SSPLANDISPPRICE");

					Session.Remove("SSPLANNORMALPRICE");
					Session.Remove("SSCHECKINFROM");
					Session.Remove("SSROOMID");
					Session.Remove("SSPLANTYPEID");
					Session.Remove("SSAREAID");
					// UrlEncodeUnicode escapes non-ASCII characters as %uXXXX sequences, so
					// Japanese names stay intact in paraO; paraP carries the fixed value "G".
					Response.Redirect(ConfigurationSettings.AppSettings["URL_LOGIN"]+"?paraP=G&paraO="+System.Web.HttpUtility.UrlEncodeUnicode(strbi.ToString()));	
				}

			}
			//＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
			//検索結果画面表示前の下準備
			//＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
			if (!IsPostBack)
			{
				//遷移確認
				if( Context.Handler as LimitSrch != null )
				{
					// Context.Handler is the LimitSrch instance only when that page transferred
					// here with Server.Transfer; any other arrival is sent to the error page.
					LimitSrch pgPrev = (LimitSrch)Context.Handler;

					lblCheckInFrom.Text = pgPrev.CheckInFrom;
					
					SetScreenItems( pgPrev );


					// This must run after lblCheckInFrom is set, because SetSearchTable reads that
					// label to choose between one day and seven.
					System.Data.DataTable rsltSet = GetSearchResultList( pgPrev );
                		
					SetSearchTable( rsltSet );
				}
				else
					Response.Redirect( ConfigurationSettings.AppSettings["URL_ROOT"]+"Error/Error.aspx?ScrErr30004=");

				// This runs on the first request only; postbacks do not set the link again.
				SetComLink();
			}
		}

		/// <summary>
		/// ホテル予約リンク設定
		/// </summary>
		private void SetComLink()
		{
			hlCom.Text = "ホテル予約";
			hlCom.NavigateUrl = "http://www.hotel-portal.example/hotel/";
		}

		/// <summary>
		/// Holidays are fetched for today through six days ahead, counted from DateTime.Now rather
		/// than from the searched date, so a shown day outside that window is coloured by weekday
		/// only.
		/// </summary>
		private System.Data.DataTable GetHolidayTable()
		{
			Misc mscHoliday = new Misc();
			return mscHoliday.GetHolidayList(DateTime.Now, DateTime.Now.AddDays(6));
		}

		/// <summary>
		/// Scans the holiday rows in order and compares date parts only, so any time of day is
		/// ignored. An empty table gives false, and a DBNull in D_HOLIDAY makes the cast throw.
		/// </summary>
		private bool IsHoliday(DateTime nowDate, System.Data.DataTable holidayTable)
		{

			//休日リストと日付リストとを順に比較していく
			for ( int i=0; i<holidayTable.Rows.Count; i++ )
				if ( nowDate.Date == ((DateTime)(holidayTable.Rows[i]["D_HOLIDAY"])).Date )
					return true;

			//休日リストに日付が見つからない場合は、falseを返す
			return false;

		}
		/// <summary>
		/// Turns the previous page's strings into summary text. "-1" means "not specified" for
		/// check-in, lodging count and prices. A lodging count of "4" reads as four or more, a
		/// single price bound reads as open on the other side, and MaxPrice and MinPrice must not
		/// be null.
		/// </summary>
		private void SetScreenItems( LimitSrch pgPrev )
		{
			//エリア/施設
			if(pgPrev.AreaFacility == null || pgPrev.AreaFacility.Length == 0 )
				lblFacilityName.Text = "全ホテル";
			else
				lblFacilityName.Text = pgPrev.AreaFacility;

			//日付と曜日
 			if( pgPrev.CheckInFrom.StartsWith("-1"))
			{
				// In the "-1,<date>" form, the second element is the start of a seven-day span.
				string [ ] strArr = pgPrev.CheckInFrom.Split(',');
				DateTime checkIn = System.DateTime.Parse(strArr[1]);
				// A start day S is shown as S～S+6, each side in MM月dd日 form.
				lblCheckInDate.Text = checkIn.ToString("MM月dd日")+"～"+checkIn.AddDays(6).ToString("MM月dd日");
				
			}
			else
				lblCheckInDate.Text = (System.DateTime.Parse(pgPrev.CheckInFrom).Month).ToString()+"月"
					+(System.DateTime.Parse(pgPrev.CheckInFrom).Day).ToString()+"日";

			//宿泊人数
			if ( pgPrev.LodgingNum == null || pgPrev.LodgingNum.Equals("-1") )
				lblLodgNum.Text = "指定なし";
			else if ( pgPrev.LodgingNum.Equals("4"))
				lblLodgNum.Text = pgPrev.LodgingNum + "名以上";
			else
				lblLodgNum.Text = pgPrev.LodgingNum + "名";

			//部屋タイプ
			if ( pgPrev.RoomTypeName == null || pgPrev.RoomTypeName.Length == 0 )
				lblRoomType.Text = "指定なし";
			else 
				lblRoomType.Text = pgPrev.RoomTypeName;

            //料金
			if ( pgPrev.MaxPrice.Equals("-1") && pgPrev.MinPrice.Equals("-1") )
				lblPlanBasePrice.Text = "指定なし";
			else if ( pgPrev.MaxPrice.Equals("-1"))
				lblPlanBasePrice.Text = pgPrev.MinPrice + "円以上";
			else if ( pgPrev.MinPrice.Equals("-1"))
				lblPlanBasePrice.Text = pgPrev.MaxPrice + "円以下";
			else
				lblPlanBasePrice.Text = pgPrev.MinPrice + "円～" + pgPrev.MaxPrice + "円";

			
		}

		/// <summary>
		/// Converts the LimitSrch strings into the typed arguments of GetGiriListBySearch. A
		/// non-numeric value makes int.Parse throw.
		/// </summary>
		private System.Data.DataTable GetSearchResultList( LimitSrch pgPrev )
		{

			//引渡しデータの変換
			DateTime checkInFrom;
			// In the range form, only NO_DATE_SELECTION is passed; the start date after the comma
			// is used only for display and for grouping in SetSearchTable.
			if( pgPrev.CheckInFrom.StartsWith("-1"))
				checkInFrom = TravelBusiness.Search.NO_DATE_SELECTION;
			else
				checkInFrom = System.DateTime.Parse( pgPrev.CheckInFrom );
                		
			int lodgingNum = 0;
			if ( pgPrev.LodgingNum == null || pgPrev.LodgingNum.Equals("-1") )
				lodgingNum = -1;
			else
				lodgingNum = int.Parse( pgPrev.LodgingNum );

			// Unlike LodgingNum, the prices are not checked for null before Equals is called on
			// them.
			int maxPrice = 0;
			if ( pgPrev.MaxPrice.Equals("-1") )
				maxPrice = -1;
			else
				maxPrice = int.Parse( pgPrev.MaxPrice );

			int minPrice = 0;
			if ( pgPrev.MinPrice.Equals("-1") )
				minPrice = -1;
			else
				minPrice = int.Parse( pgPrev.MinPrice );

			//Int配列にセット
			int[] facilityIdArr;
			// A comma list such as "3,15" becomes {3, 15}; a null or empty value gives an empty
			// array.
			if ( pgPrev.FacilityId == null || pgPrev.FacilityId.Length == 0 )
				facilityIdArr = new int[ 0 ];
			else
			{
				string[] facilityIdArrString = pgPrev.FacilityId.Split(',');
				facilityIdArr = new int[ facilityIdArrString.Length ];
				for ( int i=0; i<facilityIdArr.Length; i++ )
					facilityIdArr[i] = int.Parse( facilityIdArrString[i] );
			}

			int[] roomTypeIdArr;
			if ( pgPrev.RoomTypeId == null || pgPrev.RoomTypeId.Length == 0 )
				roomTypeIdArr = new int[ 0 ];
			else
			{
				string[] roomTypeIdArrString = pgPrev.RoomTypeId.Split(',');
				roomTypeIdArr = new int[ roomTypeIdArrString.Length ];
				for ( int i=0; i<roomTypeIdArr.Length; i++ )
					roomTypeIdArr[i] = int.Parse( roomTypeIdArrString[i] );
			}

			//検索結果テーブルの取得
			Search mscSearch = new Search();
			// The returned rows must carry D_DATE and the N_/S_ columns that RegistInRow reads.
			return mscSearch.GetGiriListBySearch(1,checkInFrom, lodgingNum, minPrice, maxPrice, facilityIdArr, roomTypeIdArr );
		}

		/// <summary>
		/// 表示用データテーブル（外部）
		/// </summary>
		/// <returns></returns>
		private System.Data.DataTable GetOutSetTable()
		{
			//テーブル作成
			System.Data.DataTable outTable = new System.Data.DataTable();
			//カラム設定
			outTable.Columns.Add(new System.Data.DataColumn("RESULT_DATE_TEXT", typeof(string)));
			// Each row is one shown day. "nowdate" is matched against D_DATE, "rowspan" gives the
			// height of the merged date cells, "inside" holds that day's own inner table, and the
			// two flags choose between the no-result row and the plan rows.
			outTable.Columns.Add(new System.Data.DataColumn("RESULT_DAYOFWEEK_TEXT", typeof(string)));
			outTable.Columns.Add(new System.Data.DataColumn("RESULT_CHECK_IN", typeof(DateTime)));
			outTable.Columns.Add(new System.Data.DataColumn("RESULT_VISIBLE_NON", typeof(bool)));
			outTable.Columns.Add(new System.Data.DataColumn("RESULT_VISIBLE_EXIST", typeof(bool)));
			outTable.Columns.Add(new System.Data.DataColumn("nowdate", typeof(DateTime)));
			outTable.Columns.Add(new System.Data.DataColumn("rowspan", typeof(string)));
			outTable.Columns.Add(new System.Data.DataColumn("inside", typeof(System.Data.DataTable)));
			return outTable;
		}

		/// <summary>
		/// 内部データテーブル
		/// </summary>
		/// <returns></returns>
		private System.Data.DataTable GetInSetTable()
		{
			//テーブル作成
			System.Data.DataTable inTable = new System.Data.DataTable();
			//カラム設定
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_IMAGE_URL", typeof(string)));
			// Each row is one plan result for a day; row_num is set to the row's position once
			// grouping is done.
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_AREA_ID", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_AREA_NAME", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_FACILITY_NAME", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_PLAN_NAME", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_PLAN_NORMAL_PRICE", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_PLAN_DISP_PRICE", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_STOCK_DISP_PRICE", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_PERCENT", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_LODGING_NUM", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_LODGING_MIN", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_LODGING_MAX", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_LIQUIDATION", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_TIME", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_PLAN_ID", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_FACILITY_ID", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_BASE_PRICE", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("RESULT_CHECK_IN", typeof(string)));
			inTable.Columns.Add(new System.Data.DataColumn("row_num", typeof(int)));
			return inTable;
		}

		/// <summary>
		/// 内部登録用メソッド
		/// </summary>
		/// <param name="searchTable"></param>
		/// <param name="inRow"></param>
		private System.Data.DataRow RegistInRow(System.Data.DataTable searchTable, System.Data.DataRow inRow, int i)
		{
			//画像
			int tmpFacilityId = Utility.ToInt(searchTable.Rows[i]["N_FACILITY_ID"]);
			int tmpPlanId = Utility.ToInt(searchTable.Rows[i]["N_PLAN_ID"]);
			// The ids are zero-padded: facility 12 with plan 345 gives
			// /Hotel/0012/images/search_giri_00345.jpg.
			inRow["RESULT_IMAGE_URL"] = string.Format("/Hotel/{0:0000}/images/search_giri_{1:00000}.jpg", tmpFacilityId,tmpPlanId);

			//エリアID
			inRow["RESULT_AREA_ID"] = Utility.ToStr(searchTable.Rows[i]["N_AREA_ID"]);

			//エリア名
			inRow["RESULT_AREA_NAME"] = Utility.ToStr(searchTable.Rows[i]["S_AREA_NAME"]);

			//施設名		
			inRow["RESULT_FACILITY_NAME"] = Utility.ToStr(searchTable.Rows[i]["S_FACILITY_NAME"]);

			//プラン名
			inRow["RESULT_PLAN_NAME"] = Utility.ToStr(searchTable.Rows[i]["S_PLAN_NAME"]);

			//通常料金
			inRow["RESULT_PLAN_NORMAL_PRICE"] = Utility.ToStr(searchTable.Rows[i]["N_NORMAL_PRICE"]);
        		
			//表示料金
       		inRow["RESULT_PLAN_DISP_PRICE"] = Utility.ToStr(searchTable.Rows[i]["N_PLAN_STOCK_DISP_PRICE"]);


			// These four values must parse as numbers. Equal minimum and maximum give lodging text
			// "2"; unequal values give "2～4".
			double lodgingMin = double.Parse(Utility.ToStr(searchTable.Rows[i]["N_LODGING_MIN_NUMBER"]));
			double lodgingMax = double.Parse(Utility.ToStr(searchTable.Rows[i]["N_LODGING_MAX_NUMBER"]));			
			double planStockDispPrice = double.Parse(Utility.ToStr(searchTable.Rows[i]["N_PLAN_STOCK_DISP_PRICE"]));
			// The OFF percentage is 100 minus the truncated value of min×disp÷normal×100. For
			// example, 2×4000÷10000×100 = 80 gives "20", and 2×3333÷10000×100 = 66.66 becomes 66,
			// giving "34".
			double normalPrice = double.Parse(Utility.ToStr(searchTable.Rows[i]["N_NORMAL_PRICE"]));			



			//OFF表示%			
			inRow["RESULT_PERCENT"] = (100 - ((int)(lodgingMin * planStockDispPrice / normalPrice * 100))).ToString();

			//最低人数
			if ( lodgingMin == lodgingMax )
				inRow["RESULT_LODGING_NUM"] = lodgingMin.ToString();
			else
				inRow["RESULT_LODGING_NUM"] = lodgingMin.ToString() + "～" + lodgingMax.ToString();

			
		    //宿泊人数FROM			
			inRow["RESULT_LODGING_MIN"] = Utility.ToStr(searchTable.Rows[i]["N_LODGING_MIN_NUMBER"]);
        		
			//宿泊人数TO			
			inRow["RESULT_LODGING_MAX"] = Utility.ToStr(searchTable.Rows[i]["N_LODGING_MAX_NUMBER"]);

			//清算日
			DateTime paraDate = (DateTime)searchTable.Rows[i]["D_DATE"];
			// The settlement day is D_DATE minus N_LIQUIDATION_DATE days, so a value of 3 gives
			// three days before the stay date. D_DATE must hold a DateTime.
			inRow["RESULT_LIQUIDATION"]=paraDate.AddDays(-1 * int.Parse(Utility.ToStr(searchTable.Rows[i]["N_LIQUIDATION_DATE"]))).ToString("MM月dd日");

			//清算時間       		
			inRow["RESULT_TIME"] = Utility.GetHourHHMM(Utility.ToStr(searchTable.Rows[i]["S_LIQUIDATION_TIME"])) + "時";

			//プランID			
			inRow["RESULT_PLAN_ID"] = Utility.ToStr(searchTable.Rows[i]["N_PLAN_ID"]);

			//施設ID			
       		inRow["RESULT_FACILITY_ID"] = Utility.ToStr(searchTable.Rows[i]["N_FACILITY_ID"]);

			//基準料金
			inRow["RESULT_BASE_PRICE"] = Utility.ToStr(searchTable.Rows[i]["N_BASE_PRICE"]);

			//表示料金
			inRow["RESULT_STOCK_DISP_PRICE"] = Utility.ToStr(searchTable.Rows[i]["N_PLAN_STOCK_DISP_PRICE"]);

			// Returns the same row it filled. The caller sets RESULT_CHECK_IN beforehand and adds
			// the row to the table.
			return inRow;
		}

		/// <summary>
		/// 外部登録用メソッド
		/// </summary>
		/// <param name="outRow"></param>
		/// <param name="nowDate"></param>
		/// <param name="inSetTable"></param>
		/// <returns></returns>
		private System.Data.DataRow RegistOutRow(System.Data.DataRow outRow, DateTime nowDate, System.Data.DataTable inSetTable)
		{
			//日付用テキストフィールド
			outRow["RESULT_DATE_TEXT"] = nowDate.Month+"月"+nowDate.Day+"日";
			//曜日用テキストフィールド
			outRow["RESULT_DAYOFWEEK_TEXT"] = Utility.getWeekDayNameSM(nowDate.DayOfWeek.ToString());
			//チェックイン文字列
			outRow["RESULT_CHECK_IN"] = nowDate.ToString("yyyy/MM/dd");
			//検索結果なし行表示フラグ
			outRow["RESULT_VISIBLE_NON"] = true;
			//検索結果あり行表示フラグ
			outRow["RESULT_VISIBLE_EXIST"] = true;
			// 年月日一時格納用フィールド
			outRow["nowdate"] = nowDate;
			//内部テーブル
			outRow["inside"] = inSetTable;
			//左端行数
			outRow["rowspan"] = 0;

			// Both flags start true, and rowspan starts at 0; SetSearchTable replaces them once
			// the day's result count is known. Each call receives a fresh inner table, so days
			// never share rows.
			return outRow;
		}

		/// <summary>
		/// 空き状況検索結果表示
		/// </summary>
		private void SetSearchTable(System.Data.DataTable searchTable)
		{
			//チェックイン日付文字列取得
			string date = lblCheckInFrom.Text;
			// Splitting gives one element for a plain date, or two elements for "-1,<start>".
			string[] dateArray = date.Split(',');

			//外部テーブル
			System.Data.DataTable dtTableOut = this.GetOutSetTable();
			//内部テーブル
			System.Data.DataTable dtTableIn = this.GetInSetTable();

			//外部テーブルデータ格納用行
			System.Data.DataRow rowOut = dtTableOut.NewRow();
			//内部テーブルデータ格納用行
			System.Data.DataRow rowIn = dtTableIn.NewRow();

			//日付用判定						
			DateTime nowDate = DateTime.Now;
			
			//日付入力無しの指定日から７日分の場合
			if( dateArray.Length==2 && dateArray[0].Equals("-1") )
			{
				// The loop runs while loop−(start+6) is at most 0 days, giving seven rows from
				// start through start+6. Parse yields midnight, so the day difference is exact.
				DateTime dateTmp = System.DateTime.Parse(dateArray[1]);
				//外部テーブル作成
				for ( DateTime loop = dateTmp; (loop - dateTmp.AddDays(6)).Days <= 0; loop = loop.AddDays(1) )
				{
					//外部テーブルデータ格納用行
					rowOut = dtTableOut.NewRow();
					//データ登録
					rowOut = RegistOutRow(rowOut,loop,this.GetInSetTable());
					dtTableOut.Rows.Add(rowOut);
				}
				
			}
			//入力日付を基準とする場合
			else
			{
				// With a plain date, the table has exactly one outer row.
				DateTime dateTmp = System.DateTime.Parse(dateArray[0]);
				rowOut = dtTableOut.NewRow();
				rowOut = RegistOutRow(rowOut,dateTmp,this.GetInSetTable());
				dtTableOut.Rows.Add(rowOut);
			}
			
			
			
			// For each shown day, every search row is rescanned from the first, and rows whose
			// D_DATE date matches are copied into that day's inner table. As a result, results
			// need not be sorted, and rows for days not shown are dropped.
			int i=0;
			int sumRow=0;
			//検索結果を年月日ごとに振り分ける
			for( i=0 ; i < dtTableOut.Rows.Count ; i++ )
			{
				// sumRow is declared outside this loop and set back to 0 after each day.
				for(  ; sumRow < searchTable.Rows.Count; sumRow++ )
				{
					// 検索結果の年月日
					DateTime dtTarget = (DateTime)searchTable.Rows[sumRow]["D_DATE"];
					//書き出し結果と同一年月日であれば現在のインデックスのデータテーブルへ追加
					if ( dtTarget.Date == ((DateTime)dtTableOut.Rows[i]["nowdate"]).Date )
					{
						//書き出し結果的年月日から書き出し結果データテーブルの参照
						dtTableIn = (System.Data.DataTable)dtTableOut.Rows[i]["inside"];
						//書き出し用行
						rowIn = dtTableIn.NewRow();
						//チェックイン文字列生成
						rowIn["RESULT_CHECK_IN"] = dtTarget.ToString("yyyy/MM/dd");
						//データ登録
						rowIn = RegistInRow(searchTable,rowIn,sumRow);
						//内部テーブルに行追加
						dtTableIn.Rows.Add(rowIn);
					}
					
				}


				//書き出し結果データテーブル取得
				dtTableIn = (System.Data.DataTable)dtTableOut.Rows[i]["inside"];

				//検索結果が無しの場合
				if( dtTableIn.Rows.Count==0 )
				{
					// A day with no plans still takes one table row, and only its no-result flag
					// stays true.
					dtTableOut.Rows[i]["rowspan"] = "1";
					dtTableOut.Rows[i]["RESULT_VISIBLE_EXIST"] = false;
				}
				//検索結果ありの場合
				else
				{
					// Three plans on a day give rowspan "3", and only the plan-row flag stays
					// true.
					dtTableOut.Rows[i]["rowspan"] = dtTableIn.Rows.Count.ToString();
					dtTableOut.Rows[i]["RESULT_VISIBLE_NON"] = false;
				}

				//並び順
				for( int j=0; j<dtTableIn.Rows.Count; j++ )
				{
					// row_num numbers the inner rows 0, 1, 2… in the order they were added.
					dtTableIn.Rows[j]["row_num"] = j;
				}
				
				sumRow=0;
			}


			// DataBind raises OutDataBound for each day, which binds the nested repeaters; the
			// loop below relies on those nested items already existing.
			this.rpRsltDay.DataSource = dtTableOut;
			this.rpRsltDay.DataBind();

			//休日リスト生成
			System.Data.DataTable holidayTable = GetHolidayTable();

			//外部レピータ
			string tmp1 = "";
			int rowspanInt = 0;
			// Repeater.Items holds only data items, so index k matches outer row k.
			for( int k=0 ; k < rpRsltDay.Items.Count ;k++ )
			{			
				//内部テーブル取得
				dtTableIn = (System.Data.DataTable)dtTableOut.Rows[k]["inside"];

				//左端行数
				tmp1 = Utility.ToStr(dtTableOut.Rows[k]["rowspan"]);
				// rowspan is stored as a string and parsed back here.
				rowspanInt = int.Parse(tmp1);
				
				//左端列の行数指定
				((System.Web.UI.HtmlControls.HtmlTableCell)rpRsltDay.Items[k].FindControl("tdDofW")).Attributes["rowspan"] = rowspanInt.ToString();
				((System.Web.UI.HtmlControls.HtmlTableCell)rpRsltDay.Items[k].FindControl("tdDate")).Attributes["rowspan"] = rowspanInt.ToString();


				//日付・曜日用背景色 平日：ホワイト　土曜：ブルー　日曜・祝日：レッド
				nowDate = DateTime.Parse(((System.Web.UI.WebControls.Label)rpRsltDay.Items[k].FindControl("lblCheckIn")).Text);
				
				
				// The holiday check runs after the weekday check, so a holiday overrides the 6
				// colour with the 0 colour.
				if ( Utility.getWeekDayNameInt(nowDate.DayOfWeek.ToString()) == 0 )
					((System.Web.UI.HtmlControls.HtmlTableCell)rpRsltDay.Items[k].FindControl("tdDate")).Attributes["bgColor"] = "#feaea4";				
				else if ( Utility.getWeekDayNameInt(nowDate.DayOfWeek.ToString()) == 6 )
					((System.Web.UI.HtmlControls.HtmlTableCell)rpRsltDay.Items[k].FindControl("tdDate")).Attributes["bgColor"] = "#99bcfb";				


				//休日対応
				if( IsHoliday(nowDate, holidayTable) )
					((System.Web.UI.HtmlControls.HtmlTableCell)rpRsltDay.Items[k].FindControl("tdDate")).Attributes["bgColor"] = "#feaea4";

				
				//内部レピータ
				//行の数指定
				Repeater rpRow;
				// lblTrStart and lblTrEnd write the row tags that let plan rows sit beside the
				// merged date cells. With one item, both are hidden. With two or more, the first
				// item keeps its start hidden and writes "</tr>", the last writes "<tr>" and hides
				// its end, and middle items write both. With zero items, the loop body does not
				// run.
				rpRow = (Repeater)rpRsltDay.Items[k].FindControl("rpRsltRow");
				for( int j=0 ; j< rpRow.Items.Count ; j++ )
				{
					//データが２行以上の場合		
					if ( rpRow.Items.Count >= 2 && j == 0)
					{
						((Label)rpRow.Items[j].FindControl("lblTrStart")).Visible = false;
						Label tmp91 = (Label)rpRow.Items[j].FindControl("lblTrEnd");
						tmp91.Text = "</tr>";
					}
					//１行のみの場合
					else if ( rpRow.Items.Count == 1 )
					{
						((Label)rpRow.Items[j].FindControl("lblTrStart")).Visible = false;
						((Label)rpRow.Items[j].FindControl("lblTrEnd")).Visible = false;
					}
					else if( rpRow.Items.Count - 1 == j )
					{
						Label tmp92 = (Label)rpRow.Items[j].FindControl("lblTrStart");
						tmp92.Text = "<tr>";
						((Label)rpRow.Items[j].FindControl("lblTrEnd")).Visible = false;
					}

					else
					{
						Label tmp93 = (Label)rpRow.Items[j].FindControl("lblTrStart");
						tmp93.Text = "<tr>";
						Label tmp94 = (Label)rpRow.Items[j].FindControl("lblTrEnd");
						tmp94.Text = "</tr>";
					}
				}					
			}
		}

		/// <summary>
		/// 激安エリアへの遷移処理
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		public void GotoPopup_Repeater(object sender, System.Web.UI.WebControls.RepeaterCommandEventArgs e)
		{
            // Copies the clicked result's label values into session, then writes a script that
            // opens LimitPopupShow.aspx. Session.Add replaces earlier values, so a second click
            // overwrites the first plan. A missing label makes .Text throw.
            Session.Add("SSGIRIGIRI", "G");
            
			//対象プラン施設名デフォルト値
			string strFacility = ((Label)e.Item.FindControl("lblRsltFacility")).Text;
			Session.Add("SSFACILITYNAME",strFacility);
			//対象プラン施設ID
			string strFacilityId = ((Label)e.Item.FindControl("lblRsltFacilityId")).Text;
			Session.Add("SSFACILITYID",strFacilityId);
			
			//対象プラン名デフォルト値
			string strPlanName = ((LinkButton)e.Item.FindControl("lkbRsltPlanName")).Text;
			Session.Add("SSPLANNAME",strPlanName);
			//対象プランID
			string strPlanId = ((Label)e.Item.FindControl("lblRsltPlanId")).Text;
			Session.Add("SSPLANID",strPlanId);
			
			//宿泊数MIN
			string strLodgingMin = ((Label)e.Item.FindControl("lblRsltLodgingMin")).Text;
			Session.Add("SSLODGINGMIN",strLodgingMin);
			//宿泊数MAX
			string strLodgingMax = ((Label)e.Item.FindControl("lblRsltLodgingMax")).Text;
			Session.Add("SSLODGINGMAX",strLodgingMax);
			
			//基準プラン料金
			string strBasePrice = ((Label)e.Item.FindControl("lblRsltBasePrice")).Text;
			Session.Add("SSPLANBASEPRICE",strBasePrice);
			//対象プラン料金
			string strDispPrice = ((Label)e.Item.FindControl("lblRsltDispPrice")).Text;
			Session.Add("SSPLANDISPPRICE",strDispPrice);
			//対象プラン通常料金
			string strNormalPrice = ((Label)e.Item.FindControl("lblRsltNormalPrice")).Text;
			Session.Add("SSPLANNORMALPRICE",strNormalPrice);
			
			//選択日
			string tmpSelectDate = ((Label)e.Item.FindControl("lblRsltCheckIn")).Text;
			Session.Add("SSCHECKINFROM",tmpSelectDate);
			
			//エリアID
			string tmpAreaId = ((Label)e.Item.FindControl("lblRsltAreaId")).Text;
			Session.Add("SSAREAID",tmpAreaId);
			
			
			
			string strScript ="";
			strScript += "<script language=javascript>";
			strScript +="var features = 'Height=500,Width=500,scrollbars=yes';";
			strScript += "window.open('"+ConfigurationSettings.AppSettings["URL_ROOT_GIRI"]+"LimitPopupShow.aspx','',features);";
			strScript += "</script>";
			// Response.Write during event handling sends the script ahead of the rendered page
			// markup.
			Page.Response.Write(strScript);
		}

		/// <summary>
		/// 内部レピータバインド
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void OutDataBound(object sender, System.Web.UI.WebControls.RepeaterItemEventArgs e)
		{
			//ヘッダフッタは除外
			if ( e.Item.ItemType == System.Web.UI.WebControls.ListItemType.Item 
				||  e.Item.ItemType == System.Web.UI.WebControls.ListItemType.AlternatingItem 
				)
			{
				// Header and footer items carry no data row, so only data items get their nested
				// repeater bound to that day's inner table.
				System.Data.DataRowView dvTemp = (System.Data.DataRowView)e.Item.DataItem;
				//行数だけ内部繰り返しさせなければならない行数を取得
				Repeater rpInside = (Repeater)e.Item.FindControl("rpRsltRow");

				//内部テーブル取得
				System.Data.DataTable dtTemp = (System.Data.DataTable)dvTemp["inside"];
				//行の数分表示
				rpInside.DataSource = dtTemp;
				rpInside.DataBind();
			}
			
		}
		#region Web フォーム デザイナで生成されたコード
		/// <summary>
		/// InitializeComponent attaches the Load, click and ItemDataBound handlers before
		/// base.OnInit runs.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{    
			this.imgBackFirst.Click += new System.Web.UI.ImageClickEventHandler(this.imgBackFirst_Click);
			this.rpRsltDay.ItemDataBound += new System.Web.UI.WebControls.RepeaterItemEventHandler(this.OutDataBound);
			this.imgBackScond.Click += new System.Web.UI.ImageClickEventHandler(this.imgBackScond_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		/// <summary>
		/// 戻る
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void imgBackScond_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{
			// Server.Transfer runs LimitSrch.aspx on the server, so the browser address stays on
			// this page.
			Server.Transfer( ConfigurationSettings.AppSettings["URL_ROOT_GIRI"] + "LimitSrch.aspx" );
		}

		/// <summary>
		/// 戻る
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void imgBackFirst_Click(object sender, System.Web.UI.ImageClickEventArgs e)
		{
			Server.Transfer( ConfigurationSettings.AppSettings["URL_ROOT_GIRI"] + "LimitSrch.aspx" );
		}
		
		private void lblRsltDetail_Click(object sender, System.EventArgs e)
		{
		}

	}
}
