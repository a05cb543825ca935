/*
 * The page is the second step of a reservation flow: on first load it takes the FormReserve from
 * ReserveFirst, which arrives by Server.Transfer, and lists the plan's options for each night of
 * the stay in nested DataLists. It also writes the FormReserve, serialized, into the hidden label
 * hdnFormReserve. On the Next postback it rebuilds the FormReserve from that label, merges each
 * night's checked options into reserveOptionList and transfers to ReserveThird.aspx. Session value
 * SSHEADKIND selects both the content link and the image subdirectory.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Caching;
using System.Web.Security;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using Starts.Mitetor.Common.User;
using Starts.Mitetor.Log;
using Starts.Mitetor.TravelBusiness;
using System.Configuration;

namespace Starts.Mitetor.User.Common.Reserve
{
	/// <summary>
	/// ReserveScond の概要の説明です。
	/// </summary>
	public class ReserveScond : System.Web.UI.Page
	{
		/// <summary>
		/// Outer list with one item per stay night; each item carries an hdnDate label and an inner
		/// dlOptionSecond list holding that night's options.
		/// </summary>
		protected System.Web.UI.WebControls.DataList dlOptionFirst;
		protected System.Web.UI.WebControls.Label lblFacilityName;
		/// <summary>
		/// Carries the serialized FormReserve from the first render to the Next postback, because
		/// _arg is only filled from ReserveFirst on the first load.
		/// </summary>
		protected System.Web.UI.WebControls.Label hdnFormReserve;
		protected System.Web.UI.WebControls.HyperLink hlCom;
    protected System.Web.UI.WebControls.Button btNext;

	#region PrivateMethod
		/// <summary>
		/// Without SSHEADKIND in session the request is redirected away; the one-argument
		/// Response.Redirect ends the response, so nothing below runs.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			if (Session["SSHEADKIND"] == null)
			{
				Response.Redirect("http://www.travel-portal.example/");
			}

			// Only the first load binds; on postback the lists come back from view state for
			// btNext_Click to read.
			if (!IsPostBack)
			{
				// Context.Handler is still the calling page only while it is executing this page
				// through Server.Transfer, so a direct request goes to the error page.
				if (Context.Handler is ReserveFirst)
				{
					ReserveFirst caller = (ReserveFirst)Context.Handler;

					// 引数情報の内容を保持する
					_arg = caller._arg;

					// デバッグ用
					_arg.Dump();

					// 表示用データ抽出 ＆ バインド
					if (ExecBind() == false)
					{
						// 画面遷移なし
					}
				}
				else
				{
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}

				// H or O or Rに合わせたコンテンツコードの取得
				SetComLink();
			}
		}

		///<summary>
		///　H or O or Rに合わせたコンテンツコードのリンクの取得
		///</summary>
		private void SetComLink()
		{
			//コンテンツを判別し、コンテンツコンテンツのリンクを設定する。
			string ssHeadKind = Session["SSHEADKIND"].ToString();
			// Any value other than "H" or "O", including "R", falls through to the resort link.
			if (ssHeadKind.Equals("H"))
			{
				//ホテル
				hlCom.Text = "ホテル予約";
				hlCom.NavigateUrl = "http://www.travel-portal.example/hotel/";
			}
			else if (ssHeadKind.Equals("O"))
			{
				//温泉
				hlCom.Text = "温泉予約";
				hlCom.NavigateUrl = "http://www.travel-portal.example/onsen/";
			}
			else
			{
				//リゾート
				hlCom.Text = "リゾート予約";
				hlCom.NavigateUrl = "http://www.travel-portal.example/resort/";
			}
		}
	#endregion

	#region WebFormコンポーネント デザイナ生成のコード
		/// <summary>
		/// InitializeComponent attaches the Load handler before base.OnInit, so Page_Load is
		/// subscribed before the load phase.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN : この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。
		/// このメソッドの内容をコード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{
            dlOptionFirst.ItemDataBound += new DataListItemEventHandler(OutDataBound);
  			this.btNext.Click += new System.EventHandler(this.btNext_Click);
			this.Load += new System.EventHandler(this.Page_Load);

        }
		#endregion

		/// <summary>
		/// At postback _arg is a fresh FormReserve, so it must be restored from the hidden label
		/// before setOptionSelect merges the choices into it. Server.Transfer then leaves this
		/// page, with its public _arg, as Context.Handler while ReserveThird.aspx runs.
		/// </summary>
		private void btNext_Click(object sender, System.EventArgs e)
		{			
			// hiddenからパラメータクラスを復旧する
			string arg = hdnFormReserve.Text;
			FormReserveSerializer sirialize = new FormReserveSerializer();
            _arg = (FormReserve)sirialize.Deserialize(arg);

	        // 画面の選択結果を保存する。
			setOptionSelect();

           	Server.Transfer("ReserveThird.aspx");
		}

		/// <summary>
		/// For each night item, finds the FormReserveOption with the same D_CHECKIN_DATE or creates
		/// one with special-day price differences. It then appends a FormOption for every checked
		/// option and stores the entry back. Always returns true.
		/// </summary>
		private bool setOptionSelect()
		{
			bool bRes = true;
			
			// 選択結果の保持変数
			string strChk_Day = "";							// 日付
            string strChk_Option = "";						// オプションID
            string strChk_Name = "";                        // オプション名称
            string strChk_Price = "";                       // 表示価格
            string strChk_BasePrice = "";                   // 料金
			string strChk_PreserveFlag = "";				// 先行予約フラグ
            
            bool bCheck=false;   //オプションチェック
            // データ内容操作変数
			FormReserveOption optionItem = null;			// 選択結果の格納クラス
			FormOption optionItem2 = null;					// 選択結果の格納クラス

	        //オプション情報検索内容を保持する
	        int optionIndex = 0;

			//日付
			for(int cnt1 = 0; cnt1 < dlOptionFirst.Controls.Count; cnt1++)
			{
				DataListItem item = (DataListItem)dlOptionFirst.Controls[cnt1];

				// 宿泊日取得
				Label hdnDate = (Label)item.FindControl("hdnDate");
				strChk_Day = hdnDate.Text;

				//オプション
				DataList dlOptionSecond = (DataList)item.FindControl("dlOptionSecond");

                // 選択結果格納クラスの初期化
                optionIndex = -1;
                // Linear search by date string; the first entry with a matching D_CHECKIN_DATE is
                // used.
                for(int i = 0; i < _arg.reserveOptionList.Count; i++)
				{
					optionItem = (FormReserveOption)_arg.getReserveOption(i);
					if(strChk_Day.Equals(optionItem.D_CHECKIN_DATE))
					{
                        optionIndex = i;
						break;
					}
				}

				if(optionIndex == -1)
				{
					optionItem = new FormReserveOption();

					optionItem.D_CHECKIN_DATE     = strChk_Day;

					// 宿泊日の在庫料金とプラン料金の差（特別日料金）
					DataTable dtStock = new Stock().GetPlanStockPrice(int.Parse(_arg.formbase.N_PLAN_ID), DateTime.Parse(strChk_Day));
					// Uses the first row of the stock price table; for example, a stock base price
					// of 12000 against a plan base price of 10000 gives "2000".
					optionItem.N_SPECIAL_BASE_PRICE = string.Format("{0}", Utility.ToInt(dtStock.Rows[0]["PLAN_STOCK_N_BASE_PRICE"]) - int.Parse(_arg.formbase.N_PLAN_BASE_PRICE));
					optionItem.N_SPECIAL_DISP_PRICE = string.Format("{0}", Utility.ToInt(dtStock.Rows[0]["PLAN_STOCK_N_DISP_PRICE"]) - int.Parse(_arg.formbase.N_PLAN_DISP_PRICE));
				}

				for(int cnt2 = 0; cnt2 < dlOptionSecond.Controls.Count; cnt2++)
				{
					DataListItem itemNameAndPrice = (DataListItem)dlOptionSecond.Controls[cnt2];
					
					bCheck = false;
					// オプションID
					Label hdnOptionID = (Label)itemNameAndPrice.FindControl("hdnOptionID");
					strChk_Option = hdnOptionID.Text;

					// オプション名称取得
					Label lblOptionName = (Label)itemNameAndPrice.FindControl("lblOptionName");
					strChk_Name = lblOptionName.Text;

                    // 表示価格取得
                    Label lblDispPrice = (Label)itemNameAndPrice.FindControl("lblDispPrice");
                    strChk_Price = lblDispPrice.Text;

                    // 料金取得
                    Label hdnBasePrice = (Label)itemNameAndPrice.FindControl("hdnBasePrice");
                    strChk_BasePrice = hdnBasePrice.Text;

                    // チェック状態取得
                    CheckBox cbOptionNamePrice = (CheckBox)itemNameAndPrice.FindControl("cbOptionNamePrice");
                    // Unchecked options are read but skipped below, so only checked ones reach the
                    // FormReserveOption.
                    bCheck = cbOptionNamePrice.Checked;
						// 先行予約フラグ
	                    Label lblPreserveFlag = (Label)itemNameAndPrice.FindControl("lblPreserveFlag");
	                    strChk_PreserveFlag = lblPreserveFlag.Text;
   
					// チェックされている場合のみ登録
					if(bCheck)
					{
						optionItem2 = new FormOption();
                        optionItem2.N_OPTION_ID    = strChk_Option;
                        optionItem2.S_OPTION_NAME  = strChk_Name;
                        // Prices were rendered with thousands separators, so "12,000" is stored as
                        // "12000".
                        optionItem2.N_DISP_PRICE   = strChk_Price.Replace(",", "");
                        optionItem2.N_BASE_PRICE   = strChk_BasePrice.Replace(",", "");
                        // Every checked option gets the total party size: 2 men plus 1 woman gives
                        // "3".
                        optionItem2.N_RESERVE_NUM  = string.Format("{0}", int.Parse(_arg.formsupplement.N_MEN_NUM) + int.Parse(_arg.formsupplement.N_WOMEN_NUM));
						optionItem2.B_PRERESERVE_FLAG = strChk_PreserveFlag;

						optionItem.addOption(optionItem2);
					}
				}

				// A new date entry is appended; an existing one is replaced at its original index,
				// keeping the list order.
				if(optionIndex == -1)
					_arg.addReserveOption(optionItem);
				else
					_arg.reserveOptionList[optionIndex] = optionItem;
			}
			
			return bRes;
		}

		///<summary>
        ///　生成オプションテーブルを生成
        ///</summary>
        ///<returns>オプションテーブル</returns>
		private DataTable GetOptionTable()
		{
			// Per-night option table; the visibility columns are bool, and ExecBind assigns
			// bool.TrueString or bool.FalseString, which DataTable converts.
			DataTable table = new DataTable();
			
			table.Columns.Add(new DataColumn("N_OPTION_ID", typeof(int)));
			table.Columns.Add(new DataColumn("S_OPTION_NAME", typeof(string)));
			table.Columns.Add(new DataColumn("S_BASE_PRICE", typeof(string)));
			table.Columns.Add(new DataColumn("S_DISP_PRICE", typeof(string)));
			table.Columns.Add(new DataColumn("B_OPTION_VISIBLE", typeof(bool)));
			table.Columns.Add(new DataColumn("B_KANBAI_VISIBLE", typeof(bool)));
			table.Columns.Add(new DataColumn("B_PRERESERVE_FLAG", typeof(string)));
			table.Columns.Add(new DataColumn("S_IMAGE", typeof(string)));

			return table;
		}

        ///<summary>
        ///　データリストのデータバインディングテーブルを生成
        ///</summary>
        ///<returns>データ</returns>
		private DataTable GetOutTable()
		{
			DataTable table = new DataTable();
			table.Columns.Add(new DataColumn("S_CHECKIN_DATE", typeof(string)));
			table.Columns.Add(new DataColumn("S_LODGING_DATE", typeof(string)));
			// Each row holds its own option DataTable, which OutDataBound binds to the inner list.
			table.Columns.Add(new DataColumn("indata", typeof(DataTable)));

			return table;
		}

        ///<summary>
        ///　オプション情報をデータテーブルからデータオブジェクトへバインディング
        ///</summary>
        ///<returns>成功かどうか</returns>
		private bool ExecBind()
		{
            // The flag stays false; Page_Load does nothing with the result.
            bool bRes = false;

            lblFacilityName.Text = _arg.formbase.S_FACILITY_NAME;

            MitetorOption travelMitetorOption = new MitetorOption();

			DateTime startDate;
	        // An eight-character date is read as a four-digit year, a two-digit month and a
	        // two-digit day; any other length goes to DateTime.Parse.
	        if (_arg.formbase.D_RESERVE_DATE.Length == 8)
	        {
				// 宿泊日から
				string dateText = _arg.formbase.D_RESERVE_DATE;
		        startDate = new DateTime(int.Parse(dateText.Substring(0,4)), int.Parse(dateText.Substring(4,2)), int.Parse(dateText.Substring(6,2)));
	        }
	        else
	        {
				startDate = DateTime.Parse(_arg.formbase.D_RESERVE_DATE);
	        }
            // 宿泊開始日から宿泊データ（フォームパラメータ)の日数
            DateTime endDate = startDate.AddDays((int.Parse(_arg.formbase.N_STAY_COUNT) - 1));

		//施設コード
		int nFacilityID = int.Parse(_arg.formbase.N_FACILITY_ID);

		//プランコード
		int nPlanID = int.Parse(_arg.formbase.N_PLAN_ID);
            DataRow dr = null;
            DataTable indata = null;
            DataRow drInTable = null;
            //プランIDと指定期間の宿泊日より、オプションリスト情報取得
            DataTable dt = travelMitetorOption.GetDateOptionListByPlan(nPlanID, startDate, endDate);
            DataTable outdata = GetOutTable();
			string sHeadKind = Utility.ToStr(Session["SSHEADKIND"]);
			string sSubDirectory = "";

			//表示用の日付データを準備
			for (DateTime sta = startDate; (sta - endDate).Days <= 0; sta = sta.AddDays(1))
            {
                dr = outdata.NewRow();
                // The month-day text is for display; the yyyy/MM/dd form is used for date matching
                // below.
                dr["S_CHECKIN_DATE"] = string.Format("{0:MM月dd日}", sta);
                dr["S_LODGING_DATE"] = string.Format("{0:yyyy/MM/dd}", sta);
                dr["indata"] = GetOptionTable();
                outdata.Rows.Add(dr);
			}

			// Hotel => 1:Hotel
			// Otherwise => 2:Onsen
			if( sHeadKind.Equals("H") )
			{
				sSubDirectory = "Hotel";
			}
			else if( sHeadKind.Equals("O") || sHeadKind.Equals("R") )
			{
				sSubDirectory = "Onsen";
			}

			string sDate;
			DateTime MitetorOptionDate;
			int nStrock,nReserv;

			for (int cnt = 0; cnt < outdata.Rows.Count; cnt++)
	        {
		        // Compares every option row with every night by calendar date; rows dated outside
		        // the stay match no night and are dropped.
		        for (int j = 0; j < dt.Rows.Count; j++)
		        {
					sDate = Utility.ToStr(dt.Rows[j]["S_LODGING_DATE"]);
					MitetorOptionDate = DateTime.Parse(sDate);
					if(MitetorOptionDate.Date == DateTime.Parse(Utility.ToStr(outdata.Rows[cnt]["S_LODGING_DATE"])).Date)
					{
					indata = (DataTable)outdata.Rows[cnt]["indata"];
					drInTable = indata.NewRow();

					// オプションID
					drInTable["N_OPTION_ID"] = Utility.ToInt(dt.Rows[j]["N_OPTION_ID"]);

					// オプション名称
					drInTable["S_OPTION_NAME"] = Utility.ToStr(dt.Rows[j]["S_OPTION_NAME"]);

					//料金
					drInTable["S_BASE_PRICE"] = string.Format("{0:#,##0}", Utility.ToInt(dt.Rows[j]["N_STOCK_BASE_PRICE"]));

					// 表示価格
					drInTable["S_DISP_PRICE"] = string.Format("{0:#,##0}", Utility.ToInt(dt.Rows[j]["N_STOCK_DISP_PRICE"]));

					// 先行予約フラグ
					drInTable["B_PRERESERVE_FLAG"] = Utility.ToStr(dt.Rows[j]["B_PRERESERVE_FLAG"]);

					//在庫数
					nStrock = Utility.ToInt(dt.Rows[j]["N_STOCK_NUM"]);

					//予約数
					nReserv = Utility.ToInt(dt.Rows[j]["N_RESERVE_NUM"]);

					//B_SOLD_OUTが"0"の場合、チェックボックス、金額ラベルを表示
					if(("0").Equals(Utility.ToStr(dt.Rows[j]["B_SOLD_OUT"])))
					{
						drInTable["B_OPTION_VISIBLE"] = bool.TrueString;	// チェックボックスを表示する
						drInTable["B_KANBAI_VISIBLE"] = bool.FalseString;	// 完売ラベルを非表示とする
					}
					else
					{
						drInTable["B_OPTION_VISIBLE"] = bool.FalseString;	// チェックボックスを非表示する
						drInTable["B_KANBAI_VISIBLE"] = bool.TrueString;	// 完売ラベルを表示とする
					}

					// 画像パス(H or O)/施設ID/images/option_top_000オプションID.jpg
					drInTable["S_IMAGE"] = string.Format("/{0}/{1:0000}/images/option_top_{2:00000}.jpg", sSubDirectory, int.Parse(_arg.formbase.N_FACILITY_ID), Utility.ToInt(dt.Rows[j]["N_OPTION_ID"]));
					indata.Rows.Add(drInTable);

				}
				}
	        }

	        // DataBind raises ItemDataBound for each night, and OutDataBound binds that night's
	        // inner list.
	        dlOptionFirst.DataSource = outdata;
            dlOptionFirst.DataBind();

            //　オプション検索結果をシリアライズ、ビューへ表示
            FormReserveSerializer sirialize = new FormReserveSerializer();
            // ExecBind does not change _arg, so the text holds the state received from
            // ReserveFirst.
            hdnFormReserve.Text = sirialize.Serialize(_arg);

			return bRes;
		}

        ///<summary>
        ///　オプションデータリスト各アイテムのデータバインド時発生イベント
        ///</summary>
		private void OutDataBound(object sender,DataListItemEventArgs e)
		{
			// Header, footer and separator items carry no DataRowView and are skipped.
			if(e.Item.ItemType == ListItemType.Item || e.Item.ItemType == ListItemType.AlternatingItem )
			{
				DataRowView drv = (DataRowView)e.Item.DataItem;
				DataTable intable = (DataTable)drv["indata"];
				//その宿泊日にオプション無し
				if(intable.Rows.Count == 0)
				{
					// 当日オプションパネルを非表示とする
					Panel pnlfirst = (Panel)e.Item.FindControl("pnlFirst");
					// A night with no options hides the option panel and shows pnlScond instead.
					pnlfirst.Visible = false;
					// オプションなしの表示パネル
					Panel pnlScond = (Panel)e.Item.FindControl("pnlScond");
					pnlScond.Visible = true;	
					// Mono の DataList は一度もバインドされないとポストバック時に Controls で例外になるため、空のまま結び付ける
					DataList dlEmpty = (DataList)e.Item.FindControl("dlOptionSecond"); dlEmpty.DataSource = intable; dlEmpty.DataBind();
				}
				else
				{
                    DataList dlOption = (DataList)e.Item.FindControl("dlOptionSecond");
                    dlOption.DataSource = (DataTable)drv["indata"];
                    dlOption.DataBind();
				}
			}
		}
		#region フィールド
        /// <summary>
        /// 引数情報
        /// </summary>
		public FormReserve _arg = new FormReserve();
        
		#endregion
	}


}
