/*
 * Runs one booking step: it takes plan, room and headcount limits from the page that transferred
 * here and lets the user pick rooms, nights and the number of men and women. On first load,
 * Page_Load copies the previous page's values into the public properties. SetFormItem then copies
 * them into the FormReserve object `_arg`, shows them in labels, and serializes `_arg` into the
 * hdnFormReserve label. On Next, btNext_Click rebuilds `_arg` from that label, because fields do
 * not carry over between requests. It checks vacancy and the headcount range, then transfers to
 * the ReserveFirst page.
 */
using System;
using System.Configuration;
using System.Data;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using Starts.Mitetor.Common;
using Starts.Mitetor.Common.User;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.User.Common.Login;

namespace Starts.Mitetor.User.Common.Reserve
{
	/// <summary>
	///		ReserveLodgRoomResv の概要の説明です。
	/// </summary>
	public class ReserveLodgRoomResv : System.Web.UI.Page
	{
	
		#region "宣言"

		#region "非サーバーコントロール宣言"

		/// <summary>
		/// Reads the dropdown option lists from the value file; ExecBind sets its file and section
		/// before any key is used.
		/// </summary>
		private CommApi cApi = new CommApi();
		/// <summary>
		/// Holds the reservation data; it is serialized into hdnFormReserve on first load and
		/// deserialized from it on postback.
		/// </summary>
		public  FormReserve _arg = new FormReserve();
		/// <summary>
		/// Message key assigned when the vacancy check fails.
		/// </summary>
		private const string psMSG_Stock = "Msg_ReserveLodgRoomResv_Stock";

		#endregion

		#region "サーバーコントロール宣言"

		protected System.Web.UI.WebControls.Button btNext;
		protected System.Web.UI.WebControls.DropDownList ddRoomNum;
		protected System.Web.UI.WebControls.Label lblPlanName;
		protected System.Web.UI.WebControls.Label lblPlanBasePrice;
		protected System.Web.UI.WebControls.Label lblPlanDispPrice;
		protected System.Web.UI.WebControls.Label lblCheckInFrom;
		protected System.Web.UI.WebControls.DropDownList ddStayNum;
		protected System.Web.UI.WebControls.DataList DataList1;
		protected System.Web.UI.WebControls.Label lblNum;
		protected System.Web.UI.WebControls.DropDownList ddMenNum;		
		protected System.Web.UI.WebControls.DropDownList ddWomenNum;
		protected System.Web.UI.WebControls.Label lblLodgingNumber;
		protected System.Web.UI.WebControls.CheckBox cbChildNum;
		protected System.Web.UI.WebControls.Label hdnFormReserve;
		protected System.Web.UI.WebControls.Label lblStockError;
		protected System.Web.UI.WebControls.HyperLink hlCom;
		protected System.Web.UI.WebControls.Label lblLodging;

		#endregion

		#region "ブロック変数宣言"

		/// <summary>
		/// Headcount limits per room and the room count, as integers; they are set in Page_Load or
		/// btNext_Click before any use. The limits are multiplied by the room count.
		/// </summary>
		private int piLodgingMinNumber  ;
		private int piLodgingMaxNumber ;
		private int piRoomNum;

		#endregion

		#region "クラス変数宣言"

		private string strLodgingMin;
		private string strLodgingMax;
		private string strPlanName;
		private string strPlanId;
		private string strPlanBasePrice;
		private string strPlanDispPrice;
		private string strPlanTypeId;
		private string strCheckInFrom;
		private string strRoomId;
		private string strFacilityId;
		private string strFlg;
		private Starts.Mitetor.Common.CommApi pcapiMessage = new CommApi();
		private Starts.Mitetor.TravelBusiness.Stock stock = new Starts.Mitetor.TravelBusiness.Stock();

		#endregion

		#region "パブリックプロパティー"

		#region プロパティー【Flg】
		/// <summary>
		///   プロパティー【Flg】
		/// </summary>
		/// <value>画面の制御</value>
		public string Flg
		{
			// Value copied from the previous page in Page_Load; SetFormItem reads these
			// properties, so they must be filled first.
			get{return this.strFlg;}
			set{this.strFlg = value;}
		}
		#endregion
		
		#region プロパティー【RoomId】
		/// <summary>
		///   プロパティー【RoomId】
		/// </summary>
		/// <value>RoomId</value>
		public string RoomId
		{
			get{return this.strRoomId ;}
			set{this.strRoomId = value;}
		}
		#endregion

		#region プロパティー【LodgingMin】
		/// <summary>
		///   プロパティー【LodgingMin】
		/// </summary>
		/// <value>大人最低人数</value>
		public string LodgingMin
		{
			get{return this.strLodgingMin;}
			set{this.strLodgingMin = value;}
		}
		#endregion
				
		#region プロパティー【LodgingMax】
		/// <summary>
		///   プロパティー【LodgingMax】
		/// </summary>
		/// <value>大人最高人数</value>
		public string LodgingMax
		{
			get{return this.strLodgingMax ;}
			set{this.strLodgingMax = value;}
		}
		#endregion		
		
		#region プロパティー【PlanName】
		/// <summary>
		///   プロパティー【PlanName】
		/// </summary>
		/// <value>プラン名</value>
		public string PlanName
		{
			get{return this.strPlanName;}
			set{this.strPlanName = value;}
		}
		#endregion
		
		#region プロパティー【PlanId】
		/// <summary>
		///   プロパティー【PlanId】
		/// </summary>
		/// <value>PlanId</value>
		public string PlanId
		{
			get{return this.strPlanId;}
			set{this.strPlanId = value;}
		}
		#endregion
		
		#region プロパティー【PlanBasePrice】
		/// <summary>
		///   プロパティー【PlanBasePrice】
		/// </summary>
		/// <value>料金基本額</value>
		public string PlanBasePrice
		{
			get{return this.strPlanBasePrice;}
			set{this.strPlanBasePrice = value;}
		}
		#endregion
		
		#region プロパティー【PlanDispPrice】
		/// <summary>
		///   プロパティー【PlanDispPrice】
		/// </summary>
		/// <value>料金表示額</value>
		public string PlanDispPrice
		{
			get{return this.strPlanDispPrice ;}
			set{this.strPlanDispPrice = value;}
		}
		#endregion
		
		#region プロパティー【PlanType】
		/// <summary>
		///   プロパティー【PlanType】
		/// </summary>
		/// <value>プランタイプ</value>
		public string PlanType
		{
			get{return this.strPlanTypeId ;}
			set{this.strPlanTypeId = value;}
		}
		#endregion
		
		#region プロパティー【strCheckInFrom】
		/// <summary>
		///   プロパティー【CheckInFrom】
		/// </summary>
		/// <value>チェックイン日</value>
		public string CheckInFrom
		{
			get{return this.strCheckInFrom ;}
			set{this.strCheckInFrom = value;}
		}
		#endregion
		
		#region プロパティー【FacilityId】
		/// <summary>
		/// 施設ID
		/// </summary>
		public string FacilityId
		{
			set { strFacilityId = value; }
			get { return strFacilityId; }
		}
		#endregion

		#region プロパティー【FacilityName】
		/// <summary>
		/// 施設名
		/// </summary>
		public string FacilityName
		{
			set { strFacilityName = value; }
			get { return strFacilityName; }
		}

		/// <summary>
		/// Backing field for FacilityName, declared after its property.
		/// </summary>
		private string strFacilityName;

		#endregion


		#endregion

		#endregion

		#region "イベントハンドラ"

		#region Pageロード

		/// <summary>
		/// Redirects to the top page when the SSHEADKIND session value is missing.
		/// Response.Redirect(string) ends the response, so the rest of the method does not run in
		/// that case.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			// 施設SIDチェック
			if(Session["SSHEADKIND"] == null)
			{
				// トップへ遷移
				Response.Redirect("http://www.travel-site.example/");
			}

			pcapiMessage.psFile = Server.MapPath(ConfigurationSettings.AppSettings["URL_ROOT"] + "Message/MsgCom.msg");
			// Section name taken from the runtime page type, so a name like
			// "ASP.ReserveLodgRoomResv_aspx" becomes "ReserveLodgRoomResv".
			pcapiMessage.psSec = this.GetType().ToString().Replace("ASP.", "").Replace("_aspx", "");

			// 初回処理
			if (!IsPostBack)
			{
				object handler;
				// After Server.Transfer, Context.Handler is the page that transferred here, so its
				// type shows which earlier step sent the user.
				handler = this.Context.Handler;

				if (handler is LoginReg )
				{
					LoginReg handlerPrior;
					handlerPrior = (LoginReg)this.Context.Handler;
					LoginReg handlerThis;
					handlerThis = (LoginReg)this.Context.Handler;
					
					// プロパティーからデータを受け取る
					_arg.formbase.N_LODGING_MAX_NUMBER = handlerThis.LodgingMax;
					_arg.formbase.N_LODGING_MIN_NUMBER = handlerThis.LodgingMin;

					// 人数の初期値
					_arg.formbase.N_ROOM_NUM = "1";

					LodgingMax = handlerPrior.LodgingMax;
					LodgingMin = handlerPrior.LodgingMin;
					PlanName = handlerPrior.PlanName;
					PlanId = handlerPrior.PlanId;
					PlanBasePrice = handlerPrior.PlanBasePrice;
					PlanDispPrice = handlerPrior.PlanDispPrice;
					PlanType = handlerPrior.PlanTypeId;
					CheckInFrom = handlerPrior.CheckInFrom;
					RoomId = handlerPrior.RoomId;
					FacilityId = handlerPrior.FacilityId;
					FacilityName = handlerPrior.FacilityName;
					Flg = handlerPrior.Flg;
					
					// int.Parse throws if a limit is null or not an integer; the room count starts
					// at 1 here.
					piLodgingMinNumber = int.Parse(_arg.formbase.N_LODGING_MIN_NUMBER);
					piLodgingMaxNumber = int.Parse(_arg.formbase.N_LODGING_MAX_NUMBER);
					piRoomNum = int.Parse(_arg.formbase.N_ROOM_NUM);
					
					SetFormItem();
				    ExecBind();
				}
				else if(handler is Hotel.Birthday.BirthdayVacantCalInfo)
				{
					Hotel.Birthday.BirthdayVacantCalInfo handlerPrior;
					handlerPrior = (Hotel.Birthday.BirthdayVacantCalInfo)this.Context.Handler;

					LodgingMax = handlerPrior.LodgingMax;
					LodgingMin = handlerPrior.LodgingMin;
					PlanName = handlerPrior.PlanName;
					PlanId = handlerPrior.PlanId;
					PlanBasePrice = handlerPrior.PlanBasePrice;
					PlanDispPrice = handlerPrior.PlanDispPrice;
					PlanType = handlerPrior.PlanType;
					CheckInFrom = handlerPrior.CheckInFrom;
					RoomId = handlerPrior.RoomId;
					FacilityId = handlerPrior.FacilityId;
					FacilityName = handlerPrior.FacilityName;
					Flg = handlerPrior.Flg;

					// Same flow as the branch above, but the integers are parsed straight from the
					// copied properties.
					piLodgingMinNumber = int.Parse(LodgingMin);
					piLodgingMaxNumber = int.Parse(LodgingMax);
					piRoomNum = int.Parse("1");
					
					SetFormItem();
				    ExecBind();
				}
				else
				{
					// エラー画面に遷移
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}
				
				//画面の値すべて取得
				this.SetFormData();

				//施設申込の契約別画面横リンク
				this.SetComLink();
			}
		}

		#endregion

		#endregion

		#region "Webフォーム デザイナで生成されたコード"

		protected override void OnInit(EventArgs e)
		{
			//
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
			//
			InitializeComponent();
			// InitializeComponent runs before base.OnInit so that the Load and Click handlers are
			// attached before those events fire.
			base.OnInit(e);
		}
		
		/// <summary>
		/// デザイナ サポートに必要なメソッドです。このメソッドの内容を
		/// コード エディタで変更しないでください。
		/// </summary>
		private void InitializeComponent()
		{    
			this.btNext.Click += new System.EventHandler(this.btNext_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		
		#endregion

		#region "ユーザー定義メソッド"

		#region 共通
		
		/// <summary>
		/// 画面に表示した共通部分の設定
		/// </summary>
		public void ExecBind()
		{
			//値ファイル共通定義
			this.cApi.psFile = this.Server.MapPath(ConfigurationSettings.AppSettings["URL_ROOT"] + "Value/ValCom.val");
			// The section must be set before GetRoomNumCombo and GetStayNumCombo assign their
			// keys.
			this.cApi.psSec = "ReserveLodgRoomResv";
			this.SetRoomNumCombo(this.GetRoomNumCombo());
			this.SetStayNumCombo(this.GetStayNumCombo());
		}

		#endregion

		#region 画面固有

		#region "すべての表示項目取得"

		/// <summary>
		/// Builds the total headcount label and the men and women dropdowns from the current limits
		/// and room count.
		/// </summary>
		private void SetFormData()
		{
			DataTable dt = new DataTable();
			DataRow dr = null;
			int i = 0;

			// With a minimum of 2, a maximum of 4 and 1 room, the label shows "2～4"; when the
			// minimum equals the maximum, a single number is shown.
			int LodgingMinNumber = piLodgingMinNumber * piRoomNum;
			int LodgingMaxNumber = piLodgingMaxNumber * piRoomNum;
			
			// 宿泊人数
			if(LodgingMinNumber == LodgingMaxNumber)
				this.lblLodgingNumber.Text = LodgingMinNumber.ToString();
			else
				this.lblLodgingNumber.Text = LodgingMinNumber.ToString() + "～" + LodgingMaxNumber.ToString();

			//人数
			dt.Columns.Add(new DataColumn("Key", typeof(System.String)));
			dt.Columns.Add(new DataColumn("Value", typeof(System.String)));

			// The bound is inclusive, so a maximum of 4 gives the values 0 to 20, which is 21
			// rows.
			for(i = 0; i <= LodgingMaxNumber * 5 ; i++)
			{
				dr = dt.NewRow();
				dr["Key"] = i.ToString();
				dr["Value"] = i.ToString();
				dt.Rows.Add(dr);
			}
			this.ddMenNum.DataSource = dt;
			this.ddMenNum.DataBind();
			// "1" must be in the list, which holds only when LodgingMaxNumber is at least 1;
			// otherwise setting SelectedValue throws. The same table feeds both dropdowns.
			this.ddMenNum.SelectedValue = "1";
			this.ddWomenNum.DataSource = dt;
			this.ddWomenNum.DataBind();
			this.ddWomenNum.SelectedValue = "1";
		}

		#endregion

		#region "上部の施設契約タイプ別リンクを作る"
		/// <summary>
		/// 施設申込の契約別画面横リンク
		/// </summary>
		private void SetComLink()
		{
			// Maps the session kind "H" or "O" to the hotel or onsen link; any other value gets
			// the resort link. The session value was checked in Page_Load.
			string sType = Session["SSHEADKIND"].ToString();
			if (sType.Equals("H"))
			{
				this.hlCom.Text="ホテル予約";
				this.hlCom.NavigateUrl = "http://www.travel-site.example/hotel/";
			}
			else if (sType.Equals("O"))
			{
				this.hlCom.Text="温泉予約";
				this.hlCom.NavigateUrl = "http://www.travel-site.example/onsen/";
			}
			else
			{
				this.hlCom.Text="リゾート予約";
				this.hlCom.NavigateUrl = "http://www.travel-site.example/resort/";
			}
		}
		#endregion
		
		#region "部屋数選択"
		/// <summary>
		/// 部屋数選択
		/// </summary>
		private System.Data.DataTable GetRoomNumCombo()
		{
			System.Data.DataTable dt = new System.Data.DataTable(); 
			this.cApi.psKey = "Val_ReserveLodgRoomResv_RoomNum";
			// Builds the option table for the current key from the value file, using cApi's comma
			// separator setting.
			dt = this.cApi.GetValFileSepCombo(this.cApi.GetSepValCommma);
			return dt;
		}

		/// <summary>
		/// 部屋数選択
		/// </summary>
		private void SetRoomNumCombo(DataTable dt)
		{
			this.ddRoomNum.DataSource = dt;
			// Binding replaces any earlier items, so calling ExecBind again does not duplicate
			// options.
			this.ddRoomNum.DataBind();
		}

		#endregion
		
		#region "宿泊数選択"
		/// <summary>
		/// 宿泊数選択
		/// </summary>
		private System.Data.DataTable GetStayNumCombo()
		{
			System.Data.DataTable dt = new System.Data.DataTable(); 
			this.cApi.psKey = "Val_ReserveLodgRoomResv_StayNum";
			dt = this.cApi.GetValFileSepCombo(this.cApi.GetSepValCommma);
			return dt;
		}

		/// <summary>
		/// 宿泊数選択
		/// </summary>
		private void SetStayNumCombo(DataTable dt)
		{
			this.ddStayNum.DataSource = dt;
			this.ddStayNum.DataBind();
		}


		#endregion
		
		#region "次へ"

		/// <summary>
		/// 次へ
		/// </summary>
		private void btNext_Click(object sender, System.EventArgs e)
		{
			//宿泊人数エラーチェック
			bool IsValidReserve = true;

			// Restores the state that SetFormItem serialized on first load; properties and integer
			// fields are empty on this new request.
			string strFormReserve = this.hdnFormReserve.Text;
			
			FormReserveSerializer serializer = new FormReserveSerializer();
			_arg = serializer.Deserialize(strFormReserve);
			//文字列をIntに変換

			piLodgingMinNumber = int.Parse(_arg.formbase.N_LODGING_MIN_NUMBER);
			piLodgingMaxNumber = int.Parse(_arg.formbase.N_LODGING_MAX_NUMBER);
			// The room count comes from the user's choice now, not the initial 1.
			piRoomNum = int.Parse(this.ddRoomNum.SelectedValue);
			
			// フォームリザーブに選択値を設定する
			_arg.formbase.N_ROOM_NUM = this.ddRoomNum.SelectedValue ;
			_arg.formbase.N_STAY_COUNT = this.ddStayNum.SelectedValue;

			// 在庫数チェック
			DateTime chkInDate = DateTime.Parse(_arg.formbase.D_RESERVE_DATE);
			// Vacancy check for the plan, check-in date, rooms and nights. A failure only marks
			// the request invalid, so the headcount check still runs and both messages can appear.
			if(!stock.Exist(int.Parse(_arg.formbase.N_PLAN_ID),chkInDate,int.Parse(_arg.formbase.N_ROOM_NUM),int.Parse(_arg.formbase.N_STAY_COUNT) ))
			{
				IsValidReserve = false;
				pcapiMessage.psKey = psMSG_Stock;
				lblStockError.Text = "ご希望の部屋数か泊数分の空室がありません。";
				lblStockError.Visible = true;
			}
			else
			{
				lblStockError.Visible = false;
			}

			// 宿泊人数エラーチェック
			int iMenNum = int.Parse(this.ddMenNum.SelectedValue);
			int iWomenNum = int.Parse(this.ddWomenNum.SelectedValue);
			// Limits scale with rooms: a minimum of 2, a maximum of 3 and 2 rooms allow 4 to 6
			// people, so 1 man and 2 women (3) triggers the minimum message.
			if(piLodgingMinNumber * piRoomNum > iMenNum + iWomenNum)
			{
				IsValidReserve = false;
				// Switches the message section to "ReserveFirst", so the text is read from that
				// section and not the one set in Page_Load.
				pcapiMessage.psSec = "ReserveFirst";
				pcapiMessage.psKey = "Msg_ReserveFirst_LodgingMin";
				lblLodging.Text = "<br>" + pcapiMessage.GetValFile();
			}
			else if(piLodgingMaxNumber * piRoomNum < iMenNum + iWomenNum)
			{
                IsValidReserve = false;
				pcapiMessage.psSec = "ReserveFirst";
                pcapiMessage.psKey = "Msg_ReserveFirst_LodgingMax";
				lblLodging.Text = "<br>" + pcapiMessage.GetValFile();
			}
			else
			{
				// Counts and the child flag are saved only when the headcount is in range. The
				// transfer also needs the vacancy check to have passed; otherwise the page
				// re-renders with its messages.
				_arg.formbase.N_MEN_NUM = iMenNum.ToString();
				_arg.formbase.N_WOMEN_NUM = iWomenNum.ToString();
				if(this.cbChildNum.Checked)
					_arg.formbase.B_CHILD_FLAG = "1";
				else
					_arg.formbase.B_CHILD_FLAG ="0";
			
				//予約選択画面へ遷移
				if(IsValidReserve)
					Server.Transfer( ConfigurationSettings.AppSettings["URL_ROOT"] +"Reserve/ReserveFirst.aspx");
			}
		}

		#endregion
		
		#region "フォーム項目に値をセットする"
		/// <summary>
		/// フォーム項目に値をセットする
		/// </summary>
		private void SetFormItem()
		{
			#region "予約フォーム情報"
			//施設ID
			_arg.formbase.N_FACILITY_ID = this.FacilityId;
			// Each value is both stored in `_arg` for later steps and shown in a label.
			_arg.formbase.S_FACILITY_NAME = this.FacilityName;
			//プランＩＤ
			_arg.formbase.N_PLAN_ID = this.PlanId;
			//プラン名
			this.lblPlanName.Text = this.PlanName;
			_arg.formbase.S_PLAN_NAME = this.PlanName;
			//チェックイン日
			string strDate = this.CheckInFrom;
			_arg.formbase.D_RESERVE_DATE = this.CheckInFrom;
			//日付
			DateTime checkInDate = DateTime.Parse(this.CheckInFrom);
			// "D" is the current culture's long date pattern; the suffix comes from
			// Utility.getWeekDayNameS given the English day name from DayOfWeek.
			this.lblCheckInFrom.Text = checkInDate.ToString("D") + Utility.getWeekDayNameS(checkInDate.DayOfWeek.ToString());
			//プラン料金額（基本額）
			_arg.formbase.N_PLAN_BASE_PRICE  = this.PlanBasePrice;
			// int.Parse requires an integer string; for example, 12500 is shown as "12,500" and 0
			// as "0".
			this.lblPlanBasePrice.Text = string.Format("{0:###,##0}", int.Parse(this.PlanBasePrice));
			//プラン表示額
			_arg.formbase.N_PLAN_DISP_PRICE = this.PlanDispPrice;
			this.lblPlanDispPrice.Text = string.Format("{0:###,##0}", int.Parse(this.PlanDispPrice));
			//大人最低人数
			_arg.formbase.N_LODGING_MIN_NUMBER = this.LodgingMin;
			//大人最大人数
			_arg.formbase.N_LODGING_MAX_NUMBER = this.LodgingMax;
			// Shows the per-room range; for example, a minimum of 1 and a maximum of 3 shows
			// "1～3".
			int LodgingMinNumber = int.Parse(this.LodgingMin);
			int LodgingMaxNumber = int.Parse(this.LodgingMax);

			if(LodgingMinNumber == LodgingMaxNumber)
				this.lblNum.Text = LodgingMinNumber.ToString();
			else
				this.lblNum.Text = LodgingMinNumber.ToString()+ "～" + LodgingMaxNumber.ToString();
			
			// メンバーＩＤ
			_arg.formbase.S_MEMBER_ID = Session["SSMEMBERID"].ToString();

			// Serialization comes last so the stored text includes every field set above,
			// including the member ID read from the session.
			FormReserveSerializer serializer = new FormReserveSerializer();
			this.hdnFormReserve.Text = serializer.Serialize(_arg);
			
			#endregion
		}
		#endregion

		#endregion
		#endregion
	}
}
