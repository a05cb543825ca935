/*
 * Shows the logged-in member's reservations five per page and lets them open details, change
 * options or cancel. Page_Load checks the session and the page the request came from. ExecBind
 * then counts the member's reservations, fetches one page as a DataSet and binds its RESERVE table
 * to rpRsvList, and MakePage sets the paging buttons and labels. For each reservation,
 * OutDataBound binds a nested repeater of stay dates from the DATE table, and InDataBound binds
 * each date's options from the OPTION table through In2DataBound; the three handlers share intSum
 * as the running total and strCategory as the last plan category bound. The option-change and
 * cancel handlers re-read the reservation from the member's own list, check its deadline, fill the
 * public properties and hand the request on with Server.Transfer.
 */
using System;
using System.Web.UI.WebControls;

namespace Torlato.Mitetor.User.Common.Reserve
{
	/**************************************************************
	 * 処理名 	：予約照会を行うクラス
	 * 備考		：予約照会を行うページクラス
	 **************************************************************/
	public class ReserveInfo : System.Web.UI.Page
	{
		//TravelBusinessの参照
		private Starts.Mitetor.TravelBusiness.Reserve cls_rsv = new Starts.Mitetor.TravelBusiness.Reserve();
		/// <summary>
		/// cls_happy supplies the rows shown in the lbSeason panel; only OutDataBound calls it,
		/// once per reservation, with the facility ID.
		/// </summary>
		private Starts.Mitetor.TravelBusiness.Happy cls_happy = new Starts.Mitetor.TravelBusiness.Happy();

		//プライベート変数
		private int pageNum = 0;			//現在表示ページ数
		/// <summary>
		/// Written by ExecBind on every bind and read by MakePage to work out the page count and
		/// the next-button text.
		/// </summary>
		private int cntReserve = 0;	//予約数
		//表フォーマット
		private System.Data.DataSet ds_RsvList = null;
		/// <summary>
		/// Rebuilt for each outer item with a filter on that reservation's number, and used as the
		/// data source of the nested rpOption repeater.
		/// </summary>
		private System.Data.DataView dv_DateTable = null;
        /// <summary>
        /// Rebuilt for each stay date in InDataBound and used as the data source of the innermost
        /// rpIn2Opt repeater.
        /// </summary>
        private System.Data.DataView dv_OptTable = null;
        //小計
        private int intSum = 0;
        /// <summary>
        /// Set in InDataBound for each stay date and read later in OutDataBound. It therefore holds
        /// the category of the last date row bound for the current reservation. If that reservation
        /// bound no date rows, it keeps the value left by an earlier item, or null.
        /// </summary>
        private string strCategory;

        /// <summary>
        /// Markup controls. lblPage also carries the current page number between postbacks, because
        /// Page_Load parses it back into pageNum.
        /// </summary>
        protected System.Web.UI.WebControls.Label lblName;
		protected System.Web.UI.WebControls.Label lblRsvNum;
		protected System.Web.UI.WebControls.Label lblName2;
		protected System.Web.UI.WebControls.Button btnPre;
		protected System.Web.UI.WebControls.Button btnNext;
		protected System.Web.UI.WebControls.Label lblPageAll;
		protected System.Web.UI.WebControls.Label lblPage;
		protected System.Web.UI.WebControls.TextBox tbSelectRsv;
		protected System.Web.UI.WebControls.Repeater rpRsvList;
		protected System.Web.UI.WebControls.HyperLink hlCom;

        //親画面へデータを渡すためのプロパティ
        //選択した予約情報
        private System.Web.UI.WebControls.RepeaterItem RsvInfo = null;
        /// <summary>
        /// Read by the page reached through Server.Transfer. It returns the reservation number that
        /// the option-change or cancel handler copied into tbSelectRsv.
        /// </summary>
        public string TbSelectRsv
        {
            get { return this.tbSelectRsv.Text; }
        }
        /// <summary>
        /// Holds the clicked repeater row, so the transfer target can read its controls. It is null
        /// unless UpOption_Click or Cancel_Click ran in this request.
        /// </summary>
        public System.Web.UI.WebControls.RepeaterItem rsvInfo
        {
            get { return this.RsvInfo; }
        }
        //プラン名
        private string strPlanName = "";
        /// <summary>
        /// Empty unless set from the reservation row just before Server.Transfer.
        /// </summary>
        public string planName
        {
            get { return this.strPlanName; }
        }
        //宿泊日
        private string strStayDay = "";
        /// <summary>
        /// Holds the already formatted text of the row's lblStayDate label, not a raw date.
        /// </summary>
        public string stayDay
        {
            get { return this.strStayDay; }
        }
		//オプション変更受付期限
        private string strLimitTime = "";
        /// <summary>
        /// Holds the deadline string from _getLimitTime, including the far-future fallback when the
        /// row has no deadline.
        /// </summary>
        public string limitTime
        {
            get { return this.strLimitTime; }
        }
        

		/**************************************************************
		 * 処理名 	：イベントプロシージャ
		 * 備考		：ページロードを行う
		 **************************************************************/
		private void Page_Load(object sender, System.EventArgs e)
		{
            //ログアウト状態はサイトトップへ戻る
            if (Session["SSHEADKIND"] == null) Response.Redirect("http://www.travel-portal.example/");
			
			//ページ数の取得
			pageNum = System.Int32.Parse(lblPage.Text);
			
			// Only a first request binds the list. On postbacks the repeater is rebuilt from view
			// state, and a rebind happens only through the paging handlers.
			if (IsPostBack == false)
			{
				//遷移元の確認
                if (this.Context.Handler is Starts.Mitetor.User.Common.Login.LoginReg || this.Context.Handler is Starts.Mitetor.User.Common.Reserve.ReserveComp || this.Context.Handler is Starts.Mitetor.User.Common.Reserve.ReserveCancelComp || this.Context.Handler is Starts.Mitetor.User.Common.Reserve.OptionChgComp || this.Context.Handler is Starts.Mitetor.User.Common.Error.Error)
				{
					// The displayed name is the last-name and first-name session values joined
					// with no separator.
					lblName.Text = (string)Session["SSMEMBERLNAME"] + (string)Session["SSMEMBERFNAME"];
					lblName2.Text = (string)Session["SSMEMBERLNAME"] + (string)Session["SSMEMBERFNAME"];
					//バインド
					ExecBind(1);
				}
				else 
				{
					// Requests that come from any page other than the five listed are sent to the
					// error page. Response.Redirect(string) ends the response, so nothing after it
					// runs.
					Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}
			}
		}
		/// <summary>
		/// InitializeComponent must run before base.OnInit so that the Load and click handlers are
		/// attached before the page raises those events.
		/// </summary>
		override protected void OnInit(System.EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}
		
		/**************************************************************
		 * 処理名 	：コンポーネントの初期化
		 **************************************************************/
		private void InitializeComponent()
		{    
            this.rpRsvList.ItemDataBound += new System.Web.UI.WebControls.RepeaterItemEventHandler(this.OutDataBound);
            this.btnPre.Click += new System.EventHandler(this.btnPre_Click);
            this.btnNext.Click += new System.EventHandler(this.btnNext_Click);
            this.Load += new System.EventHandler(this.Page_Load);
		}
		
		/**************************************************************
		 * 処理名 	：データバインドを実行する
		 **************************************************************/
		private void ExecBind(int pageNum)
		{
			//会員ＩＤ
			string memberId = (string)Session["SSMEMBERID"];
			//表示開始番号
			int startNo = (pageNum - 1)*5 + 1;

			//会員に紐づいている予約数を取得
			cntReserve = cls_rsv.GetCountByMember(memberId);
			//予約件数を表示
			lblRsvNum.Text = cntReserve.ToString();

			// With no reservations, nothing is fetched or bound, and ds_RsvList stays null.
			// MakePage still runs and hides the next button, because cntNext is zero or less.
			if(cntReserve > 0)
			{
				//バインドするデータ
				ds_RsvList = cls_rsv.GetListByMember(memberId,(startNo-1),5);
				//リピータのデータソース設定
				rpRsvList.DataSource = ds_RsvList.Tables["RESERVE"];
				// DataBind raises OutDataBound for each RESERVE row. That handler also reads the
				// DATE and OPTION tables of the same ds_RsvList, so the DataSet must be assigned
				// first.
				rpRsvList.DataBind();
			}

            //前後へボタン配置の設定
			MakePage();
		}

		/**************************************************************
		 * 処理名 	：前後へボタンの設定を行う(フォーム上のボタン)
		 **************************************************************/
		private void MakePage()
		{
			// MakePage reads the pageNum field, not the argument given to ExecBind. Page_Load and
			// the paging handlers keep the field current before they call ExecBind.
			if(this.pageNum > 1)
			{
				btnPre.Visible = true;
			}
			else
			{
				btnPre.Visible = false;
			}
            
			//総ページ数の算出
			int cntPage = (int)System.Math.Ceiling(cntReserve/5.0);

			//次ページ以降の表示数を確認
			int cntNext = cntReserve - pageNum*5;
			
			// Example with 12 reservations: the page count is ceil(12/5.0) = 3. On page 1, cntNext
			// = 12 - 5 = 7, so the button reads the next 5. On page 2, cntNext = 2, so it reads
			// the next 2. On page 3, cntNext = -3, so the button is hidden.
			if(cntNext > 0)
			{
				//ページ番号の表示
				lblPage.Text = pageNum.ToString();
				lblPageAll.Text = cntPage.ToString();
				//次へを表示
				btnNext.Visible = true;
				//5件以上存在するときの処理
				if(cntNext > 5)
				{
					// Even when more than five reservations follow, the label names only five,
					// because the next page holds at most five.
					btnNext.Text = "次の" + 5 + "件"; 
				}
				//5件以下のとき
				else
				{
					// Here cntNext is between 1 and 5, so the label names the exact number left on
					// the last page.
					btnNext.Text = "次の" + cntNext + "件"; 
				}
			}
			else
			{
				//次へを非表示
				lblPage.Text = pageNum.ToString();
				lblPageAll.Text = cntPage.ToString();
				btnNext.Visible = false;
			}
		}
		
		/**************************************************************
		 * 処理名 	：外側の項目バインド
		 **************************************************************/
		private void OutDataBound(object sender, System.Web.UI.WebControls.RepeaterItemEventArgs e)
		{
			// Only data rows are handled; header, footer and separator items have no DataItem to
			// read.
			if(
				e.Item.ItemType == System.Web.UI.WebControls.ListItemType.Item ||
				e.Item.ItemType == System.Web.UI.WebControls.ListItemType.AlternatingItem)
			{
				//データをDataRowViewに詰める
				System.Data.DataRowView drv = (System.Data.DataRowView) e.Item.DataItem;

                // 初期化
                this.intSum = 0;
                //予約番号を抽出
                string strRsvNo = drv["RESERVE_S_RESERVE_NO"].ToString();
                //表のフィルタリングをするビューを定義
                dv_DateTable = new System.Data.DataView(ds_RsvList.Tables["DATE"]);
                //予約番号でフィルタリング
                dv_DateTable.RowFilter = "DATE_S_RESERVE_NO='" + strRsvNo + "'";
                // Sorting by date makes the nested repeater list the stay dates in order within
                // the reservation.
                dv_DateTable.Sort = "DATE_S_RESERVE_NO,DATE_S_RESERVE_DATE";

				//通し番号を生成しバインド
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblNum"))).Text = 
					(pageNum-1)*5 + e.Item.ItemIndex + 1 + "";
				//====================================
				//遷移先へ引き継ぐ値
				//予約番号
				((System.Web.UI.WebControls.TextBox)(e.Item.FindControl("tbRsvId"))).Text = 
					strRsvNo;
                //プラン名
                ((System.Web.UI.WebControls.TextBox)(e.Item.FindControl("tbPlan"))).Text = 
					drv["RESERVE_S_PLAN_NAME"].ToString();
                //施設ＩＤ
                int facId = Starts.Mitetor.Common.User.Utility.ToInt(drv["RESERVE_N_FACILITY_ID"].ToString());
                ((System.Web.UI.WebControls.TextBox)(e.Item.FindControl("tbFacId"))).Text =
                    Starts.Mitetor.Common.User.Utility.ToStr(facId);

                //=====入湯税・宿泊税
                Starts.Mitetor.TravelBusiness.Facility cls_fac = new Starts.Mitetor.TravelBusiness.Facility();
                // GetDetail must return at least one row for the facility; Rows[0] is read without
                // a check.
                System.Data.DataTable dtFac = cls_fac.GetDetail(facId);
                // A flag value of "1" shows the tax notice label, and any other value hides it.
                // The same rule applies to the onsen tax flag below.
                if (dtFac.Rows[0]["B_HOTEL_TAX"].ToString().Equals("1")) ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblHtlTaxText"))).Visible = true;
                else ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblHtlTaxText"))).Visible = false;
                if (dtFac.Rows[0]["B_ONSEN_TAX"].ToString().Equals("1")) ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblOsnTaxText"))).Visible = true;
                else ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblOsnTaxText"))).Visible = false;

                //=====宿泊日
                string stayDate = drv["RESERVE_S_RESERVE_DATE"].ToString();
                ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblStayDate"))).Text = Starts.Mitetor.Common.User.Utility.formatDatetime(stayDate, 9) + Starts.Mitetor.Common.User.Utility.getWeekDayName(stayDate);

                //=====登録日
                string regDate = drv["RESERVE_S_ENTRY_DATE"].ToString();
                ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblRegDate"))).Text = Starts.Mitetor.Common.User.Utility.formatDatetime(regDate, 9) + Starts.Mitetor.Common.User.Utility.getWeekDayName(regDate);

                //=====予約番号
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblRsvNo"))).Text = 
					strRsvNo;
                //=====施設名
                ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblFacName"))).Text = 
					drv["RESERVE_N_FACILITY_NAME"].ToString();
                //=====男性人数
                ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblMenNum"))).Text = 
					drv["RESERVE_N_MEN_NUM"].ToString();
                //=====女性人数
                ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblWomenNum"))).Text = 
					drv["RESERVE_N_WOMEN_NUM"].ToString();
                //=====未就学児童
                if (drv["RESERVE_B_CHILD_FLAG"].ToString().Equals("0")) ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblChild"))).Text = "なし";
                else ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblChild"))).Text = "あり";
                //=====部屋数
                ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblRoomCnt"))).Text = drv["RESERVE_N_ROOM_NUM"].ToString();
                //=====泊数
                ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblStayCnt"))).Text = drv["RESERVE_N_STAY_NUM"].ToString();
                //=====日数（日数は泊数+1とする）
                ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblDayCnt"))).Text = Starts.Mitetor.Common.User.Utility.ToStr(int.Parse(drv["RESERVE_N_STAY_NUM"].ToString()) + 1);

                //内側のバインド   ====商品名・基本料金・宿泊人数
                System.Web.UI.WebControls.Repeater rpIn = (System.Web.UI.WebControls.Repeater)e.Item.FindControl("rpOption");
                // The day count above is the night count plus one, so 2 nights show as 3 days. The
                // nested DataBind calls InDataBound for each date, and that handler adds to
                // intSum. The lblSum label further down must therefore be set after this bind.
                rpIn.DataSource = this.dv_DateTable;
                // The handler is attached to this item's own nested repeater just before its
                // DataBind, so that only this binding raises it.
                rpIn.ItemDataBound +=new System.Web.UI.WebControls.RepeaterItemEventHandler(this.InDataBound);
                rpIn.DataBind();
                //=====チェックイン時間
                ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblChkTime"))).Text = drv["RESERVE_S_CHECKIN_TIME"].ToString();
                //=====誕生日サービス
                string BirthPre = _getBP(strRsvNo);
                // An empty string from _getBP means the reservation has no type-1 option, so the
                // pnlBP panel is hidden.
                if (!BirthPre.Equals(""))
                {
                    //誕生日サービス文言
                    ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblBirthPre"))).Text = BirthPre;
                    //誕生日サービス欄表示
                    ((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlBP")).Visible = true;
                }
                else ((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlBP")).Visible = false;

                //小計
                ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblSum"))).Text = string.Format("{0:#,##0}", this.intSum);
                //特典【施設別】
                if (drv["RESERVE_S_SERVICE_TEXT"].ToString().Equals("")) ((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlServiceHappy")).Visible = false;
                else
                {
                    ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lbService"))).Text = drv["RESERVE_S_SERVICE_TEXT"].ToString();
                    ((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlServiceHappy")).Visible = true;
                }
                //特典有効期限
                System.Data.DataTable dt = cls_happy.GetListByDateFacility(facId);
                // strCategory was set by the nested bind just above, so the panel shows only when
                // the last stay date bound has category "0" and cls_happy returns rows.
                if (dt.Rows.Count > 0 && strCategory=="0")
                {
                    // For each row, each non-empty text field is added followed by a line break
                    // tag. For example, a row with a name and a detail but no attention text adds
                    // two lines.
                    System.Text.StringBuilder sb = new System.Text.StringBuilder("");
                    string strDate1;
                    string strDate2;
                    string strDate3;
                    foreach (System.Data.DataRow r in dt.Rows)
                    {
                        strDate1 = Starts.Mitetor.Common.User.Utility.ToStr(r["S_HAPPY_PRICE_NAME"]);
                        if (!strDate1.Equals("")) sb.Append(strDate1).Append("<BR>");
                        strDate2 = Starts.Mitetor.Common.User.Utility.ToStr(r["S_HAPPY_PRICE_DETAIL"]);
                        if (!strDate2.Equals("")) sb.Append(strDate2).Append("<BR>");
                        strDate3 = Starts.Mitetor.Common.User.Utility.ToStr(r["S_HAPPY_PRICE_ATTENTION"]);
                        if (!strDate3.Equals("")) sb.Append(strDate3).Append("<BR>");
                    }
                    ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lbSeason"))).Text = sb.ToString();

                    ((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlServiceTerm")).Visible = true;
                }
                else
                {
                    ((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlServiceTerm")).Visible = false;
                }

				//=====取消料
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lbCanPrice"))).Text =
					drv["RESERVE_S_CANCEL_PRICE"].ToString();

				//=====受付期限
				string limitTime = Starts.Mitetor.Common.User.Utility.ToStr(drv["RESERVE_D_CANCELSTOP_DATE_TIME"]);
				// An empty deadline is replaced by a far-future fallback, so DateTime.Parse
				// succeeds and the reservation never counts as past its deadline. The raw string
				// is also kept in tbLimitYYYYMMDD.
				if("".Equals(limitTime)) limitTime = "9999/12/31 23:39:39";
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblLimitDateTime"))).Text =
					System.DateTime.Parse(limitTime).ToString("MM/dd HH:mm");

				((System.Web.UI.WebControls.TextBox)(e.Item.FindControl("tbLimitYYYYMMDD"))).Text = 
					limitTime;

				//====有効/無効のチェック
				string state = drv["RESERVE_S_RESERVE_STATE"].ToString();
				// State "0" shows either the change panel or the "cannot change" panel, depending
				// on the deadline. Any other state shows only pnlCancel.
				if(state.Equals("0"))
				{
					// The deadline is compared with the server's current local time at bind time.
					// The click handlers check it again before acting.
					if(System.DateTime.Parse(limitTime) < System.DateTime.Now)
					{
						((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlCancel")).Visible    = false;
						((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlRsvUpdateOk")).Visible = false;
						((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlRsvUpdateNo")).Visible = true;
					}
					else
					{
						((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlCancel")).Visible    = false;
						((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlRsvUpdateOk")).Visible = true;
						((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlRsvUpdateNo")).Visible = false;
					}
				}	
					//無効の場合
				else
				{
					((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlCancel")).Visible    = true;
					((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlRsvUpdateOk")).Visible = false;
					((System.Web.UI.WebControls.Panel)e.Item.FindControl("pnlRsvUpdateNo")).Visible = false;
				}
			}
		}

		/**************************************************************
		 * 処理名 	：内側の泊数、商品名、基本料金、小計
		 **************************************************************/
		private void InDataBound(object sender, System.Web.UI.WebControls.RepeaterItemEventArgs e)
		{
			// Runs once for each stay date of one reservation, inside that reservation's
			// OutDataBound.
			if(
				e.Item.ItemType == System.Web.UI.WebControls.ListItemType.Item ||
				e.Item.ItemType == System.Web.UI.WebControls.ListItemType.AlternatingItem)
			{
				//データをDataRowViewに詰める
				System.Data.DataRowView drv = (System.Data.DataRowView) e.Item.DataItem;
				//オプションのデータ表示を行うために変数に取得
				string ResNo = drv["DATE_S_RESERVE_NO"].ToString();
				// The reservation number and date are taken as strings and placed inside quotes in
				// the RowFilter. The OPTION columns must therefore compare as equal text.
				string ResDt = drv["DATE_S_RESERVE_DATE"].ToString();
				//オプション表用のビューを生成
				dv_OptTable = new System.Data.DataView(ds_RsvList.Tables["OPTION"]);
				//フィルタリング（宿泊オプションだけ取ってくる）
                dv_OptTable.RowFilter = "OPTION_S_RESERVE_NO='" + ResNo + 
					"' AND OPTION_S_RESERVE_DATE='" + ResDt +
					"' AND OPTION_B_OPTION_TYPE='0'";
				// The filter keeps only type-0 options for this date; type-1 rows are read by
				// _getBP instead.
				dv_OptTable.Sort = "OPTION_S_RESERVE_NO,OPTION_S_RESERVE_DATE";

				//宿泊日
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblDtDate"))).Text = 
					Starts.Mitetor.Common.User.Utility.formatDatetime(ResDt,108);
				//プラン名
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblDtPlan"))).Text = 
					drv["DATE_S_PLAN_NAME"].ToString();
				//基本料金
				int stageBase = 0;
				// Written to the shared field, so OutDataBound can read the value after the nested
				// bind ends.
				this.strCategory = drv["DATE_S_PLAN_CATEGORY"].ToString();
				switch (this.strCategory)
				{
					// Categories "0", "3" and "4" use the plain base price, and "1" and "5" use
					// the stock base price. Any other category leaves stageBase at 0. Each cast
					// needs the column to hold a boxed int; a DBNull value would make it throw.
					case "0":
						stageBase = (int)drv["DATE_N_PLAN_BASE_PRICE"];
						break;
						
					case "1":
						stageBase = (int)drv["DATE_N_PLAN_STOCK_BASE_PRICE"];
						break;
						
					case "3":
						stageBase = (int)drv["DATE_N_PLAN_BASE_PRICE"];
						break;

					case "4":
						stageBase = (int)drv["DATE_N_PLAN_BASE_PRICE"];
						break;
						
					case "5":
						stageBase = (int)drv["DATE_N_PLAN_STOCK_BASE_PRICE"];
						break;
				}
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblDtStBase"))).Text = Convert.ToString(stageBase);
				
				//表示料金
				int stageDisp = 0;
				// The display price follows the same category mapping as the base price, with the
				// plain and stock display-price columns.
				switch(drv["DATE_S_PLAN_CATEGORY"].ToString())
				{
					case "0":
						stageDisp = (int)drv["DATE_N_PLAN_DISP_PRICE"];
						break;

					case "1":
						stageDisp = (int)drv["DATE_N_PLAN_STOCK_DISP_PRICE"];
						break;

					case "3":
						stageDisp = (int)drv["DATE_N_PLAN_DISP_PRICE"];
						break;

					case "4":
						stageDisp = (int)drv["DATE_N_PLAN_DISP_PRICE"];
						break;

					case "5":
						stageDisp = (int)drv["DATE_N_PLAN_STOCK_DISP_PRICE"];
						break;
				}
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblDtStDisp"))).Text = Convert.ToString(stageDisp);

				//宿泊人数
				int men =	Starts.Mitetor.Common.User.Utility.ToInt(drv["DATE_N_MEN_NUM"]);
				// The number of people for the date is men plus women. It is the multiplier for
				// both the plan price and the special-day amount.
				int women = Starts.Mitetor.Common.User.Utility.ToInt(drv["DATE_N_WOMEN_NUM"]);
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblDtStayNum"))).Text = 
					(men + women).ToString();

                //特別日料金
                int spPriece = Starts.Mitetor.Common.User.Utility.ToInt(drv["DATE_N_PLAN_STOCK_DISP_PRICE"]);
                // spCost is the stock display price minus the display price. For categories "1"
                // and "5" these are the same column, so spCost is 0 and the special-day label is
                // hidden.
                int spCost = spPriece - stageDisp;
                // Example: category "0", display price 10000, stock display price 12000, 2 people.
                // Then spCost is 2000, the label reads "＋特別日料金2000円 ×2名", and intSum grows by
                // 10000×2 + 2000×2 = 24000.
                if (spCost != 0)
                {
                    //表示文言作成
                    System.Text.StringBuilder sb = new System.Text.StringBuilder();
                    // A negative difference is shown as it stands, with its minus sign.
                    sb.Append(" ＋特別日料金").Append(spCost.ToString()).Append("円");
                    sb.Append(" ×").Append((men + women).ToString()).Append("名");

                    ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblSp"))).Text = sb.ToString();
                    ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblSp"))).Visible = true;
                }
                else ((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblSp"))).Visible = false;

				//小計
                intSum += stageDisp * (men + women);
                //特別日料金
                intSum += spCost * (men + women);

				//オプション表のバインド
                System.Web.UI.WebControls.Repeater rpIn2 = (System.Web.UI.WebControls.Repeater)e.Item.FindControl("rpIn2Opt");
                // Binding this date's options calls In2DataBound, which adds each option's cost to
                // the same intSum before OutDataBound writes lblSum.
                rpIn2.DataSource = this.dv_OptTable;
                rpIn2.ItemDataBound +=new System.Web.UI.WebControls.RepeaterItemEventHandler(this.In2DataBound);
                rpIn2.DataBind();
			}
		}

		/**************************************************************
		 * 処理名 	：内側２重の商品名、基本料金、小計
		 ************************************************************ **/
		private void In2DataBound(object sender, System.Web.UI.WebControls.RepeaterItemEventArgs e)
		{
			//単位
			string Unit = "";

			// Runs once for each type-0 option of one stay date, so all three levels add to one
			// intSum for the reservation.
			if(
				e.Item.ItemType == System.Web.UI.WebControls.ListItemType.Item ||
				e.Item.ItemType == System.Web.UI.WebControls.ListItemType.AlternatingItem)
			{
				//データをDataRowViewに詰める
				System.Data.DataRowView drv = (System.Data.DataRowView) e.Item.DataItem;
				//単位は[名]か[セット]のどちらか
				if(Starts.Mitetor.Common.User.Utility.ToStr(drv["OPTION_S_COUNT_TYPE"]).Equals("2")) Unit = Starts.Mitetor.Common.User.Utility.ToStr(drv["OPTION_S_PRICE_UNIT"]);
				else Unit = "名";

				//オプション名
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblOptName"))).Text = 
					drv["OPTION_S_OPTION_NAME"].ToString();
				//オプション料金
				int cost = Starts.Mitetor.Common.User.Utility.ToInt(drv["OPTION_N_STOK_DISP_PRICE"]);
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblOptCost"))).Text = cost.ToString();

				//数量
				int num = Starts.Mitetor.Common.User.Utility.ToInt(drv["OPTION_N_RESERVE_NUM"]);
				((System.Web.UI.WebControls.Label)(e.Item.FindControl("lblOptNum"))).Text = 
					num.ToString() + Unit;

				//小計
                intSum += cost * num;
			}
		}
        
		/**************************************************************
		 * 処理名 	：予約番号から誕生日サービスのデータを取得する
		 **************************************************************/
		private string _getBP(string rsvNo)
		{
            // The result stays empty when the reservation has no type-1 option. OutDataBound uses
            // that to hide the pnlBP panel.
            string strBP = "";

			//区分により表示する文言（特典）
			System.Data.DataView dv = new System.Data.DataView(ds_RsvList.Tables["OPTION"]);
			// Only the reservation number and option type are filtered, with no date filter. If
			// several type-1 rows match, only the first in view order is used.
			dv.RowFilter = "OPTION_S_RESERVE_NO='" + rsvNo +
				"' AND OPTION_B_OPTION_TYPE='1'";
			//特典があれば取得する
			if(dv.Count > 0) strBP = dv[0]["OPTION_S_OPTION_NAME"].ToString();

			// In2DataBound uses count type "2" to pick the row's own unit text; all other types
			// show "名". Example: cost 500 and quantity 3 add 1500 to intSum.
			return strBP;
		}
	
		/**************************************************************
		 * 処理名 	：詳細の表示を行う
		 **************************************************************/
		protected void btnDetail_Click(object sender, System.EventArgs e)
		{
			//ボタンの属するコンテナ（列全体）を取得
			System.Web.UI.WebControls.Button btn = (System.Web.UI.WebControls.Button)sender;
			// The clicked button's NamingContainer is its RepeaterItem, so FindControl looks only
			// within that reservation's row.
			System.Web.UI.WebControls.RepeaterItem item =
				(System.Web.UI.WebControls.RepeaterItem)btn.NamingContainer;

			//予約番号を取得
			string rsvNo = ((System.Web.UI.WebControls.TextBox)(item.FindControl("tbRsvId"))).Text;
			//会員の予約を取得
			System.Data.DataRow row = _getMemberReserve(rsvNo);
			// The reservation number comes from a posted text box, so it is first matched against
			// the member's own reservations. If no match is found, the request goes to the error
			// page and ends.
			if (row == null) Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
			//施設ＩＤを取得する
			string fac = Starts.Mitetor.Common.User.Utility.ToStr(Starts.Mitetor.Common.User.Utility.ToInt(row["RESERVE_N_FACILITY_ID"].ToString()));
			
			// The facility ID is passed through ToInt and then ToStr before it is stored. These
			// session values are the only data handed to the popup page.
			Session.Add("SSDETAILFACILITYID",fac);
			Session.Add("SSDETAILRESERVENO",rsvNo);

            // The script is registered under the key "openwin", so it is emitted once, when the
            // page is rendered after this postback, and opens the detail popup.
            string strJs = "<script language='javascript'>window.open('ReservePopupShow.aspx','pop','width=500,height=500,scrollbars=yes,location=no,menubar=no,left=10,top=30');</script>";
			RegisterStartupScript("openwin",strJs);
		}

		/**************************************************************
		 * 処理名 	：会員に紐づく予約から予約番号の行を取得する
		 **************************************************************/
		private System.Data.DataRow _getMemberReserve(string rsvNo)
		{
			// The member ID is read from the session, not from the posted form.
			string memberId = (string)Session["SSMEMBERID"];
			// It returns null when the member has no reservations, because GetListByMember is not
			// called then.
			int cnt = cls_rsv.GetCountByMember(memberId);
			if (cnt <= 0) return null;
			// All of the member's reservations are fetched, from offset 0 with the full count, so
			// a number from any page can be found.
			System.Data.DataSet ds = cls_rsv.GetListByMember(memberId, 0, cnt);
			foreach (System.Data.DataRow r in ds.Tables["RESERVE"].Rows)
			{
				// The first row whose number matches exactly, as a string, is returned. If none
				// matches, the method returns null.
				if (r["RESERVE_S_RESERVE_NO"].ToString().Equals(rsvNo)) return r;
			}
			return null;
		}

		/**************************************************************
		 * 処理名 	：予約行から受付期限を取得する
		 **************************************************************/
		private string _getLimitTime(System.Data.DataRow row)
		{
			// It uses the same far-future fallback as OutDataBound, so the displayed deadline and
			// the checked deadline agree when the column is empty.
			string limitTime = Starts.Mitetor.Common.User.Utility.ToStr(row["RESERVE_D_CANCELSTOP_DATE_TIME"]);
			if ("".Equals(limitTime)) limitTime = "9999/12/31 23:39:39";
			return limitTime;
		}

		/**************************************************************
		 * 処理名 	：[オプション変更]を行う
		 **************************************************************/
		protected void UpOption_Click(object sender, EventArgs e)
		{
			//リンクボタンの属するコンテナ（列全体）を取得
			LinkButton lb = (LinkButton)sender;
			// As in btnDetail_Click, the LinkButton's NamingContainer gives the RepeaterItem of
			// the clicked reservation.
			RepeaterItem item =
				(RepeaterItem)lb.NamingContainer;

			//会員の予約を取得
			string reserveNo = ((TextBox)(item.FindControl("tbRsvId"))).Text;
			System.Data.DataRow row = _getMemberReserve(reserveNo);
			// A reservation that does not belong to the session's member ends the request at the
			// error page.
			if (row == null) Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");

			//受付期限を取得
			string rsvNo = _getLimitTime(row);
			((TextBox)(item.FindControl("tbLimitYYYYMMDD"))).Text = rsvNo;

			//受付期限チェック
			DateTime limit = DateTime.Parse(rsvNo);
			// The deadline is checked again against the current time, because the panels shown may
			// be older than this click. A passed deadline ends the request at the error page.
			if(limit < DateTime.Now) Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30007=");

			// Despite its name, rsvNo holds the deadline string here; the reservation number is
			// reserveNo.
			this.tbSelectRsv.Text = 
				reserveNo;

			//プラン名取得
			((TextBox)(item.FindControl("tbPlan"))).Text = row["RESERVE_S_PLAN_NAME"].ToString();
			// The plan name is reloaded from the member's reservation row into the text box, not
			// taken from what was posted.
			this.strPlanName =
				((TextBox)(item.FindControl("tbPlan"))).Text;
			//宿泊日取得
			this.strStayDay =
				((Label)(item.FindControl("lblStayDate"))).Text;

            //セッションを使わずにプロパティで受け渡し
            this.RsvInfo = item;
            // The properties are filled just before the transfer. Server.Transfer runs the target
            // in the same request, and the target can reach this page instance through
            // Context.Handler.
            this.strLimitTime = rsvNo;

			//転送処理
			Server.Transfer("OptionChgFirst.aspx");
		}

		/**************************************************************
		 * 処理名 	：[キャンセル]を行う
		 **************************************************************/
		protected void Cancel_Click(object sender, EventArgs e)
		{	
			//キャンセルボタンの属するコンテナ（列全体）を取得
			LinkButton lb = (LinkButton)sender;
			// It follows the same lookup, deadline check and property hand-off as UpOption_Click;
			// only the transfer target differs.
			RepeaterItem item =
				(RepeaterItem)lb.NamingContainer;

			//会員の予約を取得
			string reserveNo = ((TextBox)(item.FindControl("tbRsvId"))).Text;
			System.Data.DataRow row = _getMemberReserve(reserveNo);
			// A reservation that is not found among the member's own reservations ends the request
			// at the error page.
			if (row == null) Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");

			//受付期限を取得
			string rsvNo = _getLimitTime(row);
			((TextBox)(item.FindControl("tbLimitYYYYMMDD"))).Text = rsvNo;

			//受付期限チェック
			DateTime limit = DateTime.Parse(rsvNo);
			// The same deadline check applies to cancelling, so a reservation past its deadline
			// cannot reach the cancel page.
			if(limit < DateTime.Now) Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30007=");

			this.tbSelectRsv.Text = 
				reserveNo;

			//プラン名取得
			((TextBox)(item.FindControl("tbPlan"))).Text = row["RESERVE_S_PLAN_NAME"].ToString();
			this.strPlanName =
				((TextBox)(item.FindControl("tbPlan"))).Text;
			//宿泊日取得
			this.strStayDay =
				((Label)(item.FindControl("lblStayDate"))).Text;

            //セッションを使わずにプロパティで受け渡し
            this.RsvInfo = item;
            // The cancel page reads the same properties as the option-change page, including the
            // deadline fallback.
            this.strLimitTime = rsvNo;

			//転送処理
			Server.Transfer("ReserveCancel.aspx");
		}

		/**************************************************************
		 * 処理名 	：ページングリンク　ボタンクリック時の処理　次へ
		 * 備考		：現状表示のデータにページング部の値を更新して表示
		 **************************************************************/
		private void btnNext_Click(object sender, System.EventArgs e)
		{
			//ページ数の増加
			pageNum = pageNum + 1;
			// Page_Load has already parsed the current page from lblPage into pageNum. The
			// increment gives the next page, and MakePage writes it back to lblPage for the next
			// postback.
			ExecBind(pageNum);

		}
		/**************************************************************
		 * 処理名 	：ページングリンク　ボタンクリック時の処理　戻る
		 * 備考		：現状表示のデータにページング部の値を更新して表示
		 **************************************************************/			
		private void btnPre_Click(object sender, System.EventArgs e)
		{
			//ページ数の減少
			pageNum = pageNum - 1;
			// Page_Load has already parsed the current page into pageNum, and this step subtracts
			// one. btnPre is hidden on page 1, so it is normally clicked only from page 2 or
			// later.
			ExecBind(pageNum);
		}
	}
}
