/*
 * Shows the presents for the day before the signed-in member's birthday. Page_Load sends visitors
 * to the site root when any of five member session values is missing, and to the error page when
 * the header kind is not "H". On the first load it also requires that the request came by transfer
 * from BirthdayHappyInfo. GetFormData reads the member ID and birthday from the session and
 * computes dtPreBirthDay; SetFormData fills the name and date labels; ExecBind queries and binds
 * presents for dtPreBirthDay. Picking a list item stores the facility ID, the name and Flg "P" in
 * public properties on this page, then transfers to BirthdayVacantCalInfo.aspx; the birthday link
 * transfers back to BirthdayHappyInfo.aspx.
 */
using System;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data;

using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Common;
using Starts.Mitetor.Common.Base;
using Starts.Mitetor.Common.User;
using Starts.Mitetor.Log.User;
using Starts.Mitetor.Data;

namespace Starts.Mitetor.User.Hotel.Birthday
{
	/// <summary>
	/// Summary description for BirthdayPreInfo.
	/// </summary>
	public class BirthdayPreInfo : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.LinkButton lbkBirthdayPreInfo;
		protected System.Web.UI.WebControls.Button btReserve;
		protected System.Web.UI.WebControls.Label lblAreaName;
		protected System.Web.UI.WebControls.Label lblFacilityName;
		protected System.Web.UI.WebControls.ImageButton ibtPresentURL;
		protected System.Web.UI.HtmlControls.HtmlInputHidden hdFacilityID;
		protected System.Web.UI.WebControls.Label lblPresentName;
		protected System.Web.UI.WebControls.Label lblPresentNote;
		protected System.Web.UI.WebControls.Panel pln1;
		protected System.Web.UI.WebControls.Panel pln2;
		protected System.Web.UI.WebControls.Panel pln3;
		protected System.Web.UI.WebControls.Panel pln4;
		protected System.Web.UI.WebControls.Literal litFotter1;
		protected System.Web.UI.WebControls.Literal litFotter2;
		protected System.Web.UI.WebControls.Literal litFotterLine;
		protected System.Web.UI.WebControls.LinkButton LinkButton1;
		protected System.Web.UI.WebControls.DataList dlBirthdayPresent;
		private Starts.Mitetor.TravelBusiness.MitetorOption nosoption=new Starts.Mitetor.TravelBusiness.MitetorOption();
		/// <summary>
		/// Set by GetFormData from the session birthday; ExecBind assigns it again, but the present
		/// query reads dtPreBirthDay instead.
		/// </summary>
		private DateTime dtBirthDay=DateTime.MinValue;
		/// <summary>
		/// Day before the birthday, used as the present lookup date; it stays MinValue if
		/// GetFormData finds no usable birthday.
		/// </summary>
		private DateTime dtPreBirthDay=DateTime.MinValue;
		/// <summary>
		/// Member ID, copied from the session by GetFormData and again by ExecBind.
		/// </summary>
		private string strId=null;
		protected System.Web.UI.WebControls.Label lblNoData;
		protected System.Web.UI.WebControls.Panel plnNoData;
		/// <summary>
		/// Backing fields for FacilityID, FacilityName and Flg, filled in
		/// dlBirthdayPresent_ItemCommand just before the transfer.
		/// </summary>
		private string strFacilityID;
		private string strFacilityName;
		private string strFlg;
		protected System.Web.UI.WebControls.Label lblPreBDDateFirst;
		protected System.Web.UI.WebControls.Label lblMemberId;
		protected System.Web.UI.WebControls.LinkButton lkbBirthdayHappyInfo;
		protected System.Web.UI.WebControls.HyperLink hlCom;
		protected System.Web.UI.WebControls.Label lblFullPreBDDate;
		protected System.Web.UI.WebControls.Label lblPreBDDateScond;

		Starts.Mitetor.Common.CommApi pcapiMessage=new CommApi();

		/// <summary>
		/// Set to "P" only when an item in dlBirthdayPresent is selected.
		/// </summary>
		public string Flg
		{
			get {return strFlg;}
			set {strFlg=value;}
		}

		/// <summary>
		/// 施設ID
		/// </summary>
		public string FacilityID
		{
			get {return strFacilityID;}
			set {strFacilityID=value;}
		}

		/// <summary>
		/// 施設名
		/// </summary>
		public string FacilityName
		{
			get {return strFacilityName;}
			set {strFacilityName=value;}
		}

		private void Page_Load(object sender, System.EventArgs e)
		{
			// All five member session values must exist; Response.Redirect ends the response here,
			// so nothing below runs without them.
			if (Session["SSHEADKIND"] == null || Session["SSMEMBERID"] == null
				|| Session["SSMEMBERFNAME"] == null || Session["SSMEMBERLNAME"] == null  || Session["SSMEMBERBIRTHDAY"] == null)
				Response.Redirect("http://www.travel-site.example/");
			else
			{
				// A session whose header kind is not "H" goes to the error page with ScrErr30004.
				if(!Session["SSHEADKIND"].ToString().Equals("H"))
					Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
			}


			if (!IsPostBack)
			{
				// Context.Handler is the page that took the original request, and it stays
				// BirthdayHappyInfo after that page's Server.Transfer here; a direct request fails
				// this check and is redirected to the error page.
				if(!(Context.Handler is BirthdayHappyInfo)) {
					Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}

				//プレゼントホテルがない場合gif
				plnNoData.Visible=false;

				// GetFormData must come before ExecBind, because it sets the dtPreBirthDay that
				// ExecBind queries with.
				this.GetFormData();

				//フォーム値のセット
				this.SetFormData();

				//ページ表示時処理
				this.ExecBind();

				SetComLink();
			}
		}
		private void SetComLink()
		{
			hlCom.Text = "ホテル予約";
			hlCom.NavigateUrl = "http://www.travel-site.example/hotel/";	

		}

		/// <summary>
		/// フォーム値のセット
		/// </summary>
		private void SetFormData()
		{
			// The session birthday must be a DateTime, or this cast throws.
			DateTime dtmBD = (DateTime)Session["SSMEMBERBIRTHDAY"];

			dtmBD = Starts.Mitetor.Common.User.Utility.GetLeapDate(dtmBD);
			
			//Hさんのお名前
			lblMemberId.Text=Session["SSMEMBERLNAME"].ToString() + " " + Session["SSMEMBERFNAME"].ToString();
			// The first label shows the adjusted birthday and the next two show the day before;
			// for an adjusted day 15 of month 3, these read 03月15日 and 03月14日, and the full label
			// keeps the stored year.
			lblPreBDDateFirst.Text=dtmBD.ToString("MM月dd日");
			lblPreBDDateScond.Text=dtmBD.AddDays(-1).ToString("MM月dd日");
			lblFullPreBDDate.Text=dtmBD.AddDays(-1).ToString("yyyy年MM月dd日");
			lkbBirthdayHappyInfo.Text=dtmBD.ToString("MM月dd日") + "のハッピーバースデイ限定プレゼント";
		}

		#region コロン予約以外コード Webフォームデザイナで生成されたコードです。
		/// <summary>
		/// InitializeComponent runs before base.OnInit so the Load, click and item-command handlers
		/// are in place before those events fire.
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
			this.lkbBirthdayHappyInfo.Click += new System.EventHandler(this.lkbBirthday_Click);
			this.dlBirthdayPresent.ItemCommand += new System.Web.UI.WebControls.DataListCommandEventHandler(this.dlBirthdayPresent_ItemCommand);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion
		/// <summary>
		/// Hさんの予約情報を取得する
		/// </summary>
		/// <returns></returns>
		private void GetFormData()
		{
			// Both session values are checked again here, even though Page_Load already redirects
			// when either is missing.
			if (Session["SSMEMBERID"] !=null && Session["SSMEMBERBIRTHDAY"]!=null) {
				strId=(string)Session["SSMEMBERID"];
				dtBirthDay=(DateTime)Session["SSMEMBERBIRTHDAY"];
				// Guards the subtraction, since DateTime.MinValue.AddDays(-1) would throw
				// ArgumentOutOfRangeException. Here one day is subtracted before GetLeapDate,
				// whereas SetFormData applies GetLeapDate first and subtracts afterwards.
				if(dtBirthDay>DateTime.MinValue) {
					dtPreBirthDay=Starts.Mitetor.Common.User.Utility.GetLeapDate(dtBirthDay.AddDays(-1));
				}
			}

		}

		///*******************************************************
		/// <summary>
		///処理概要  :ページ表示時処理
		/// </summary>
		///       <param name="None"> 
		///       </param>
		/// <returns>なし</returns>
		///********************************************************
		private void ExecBind()
		{
			DataTable dt=null;
			
			//メッセージファイルパス情報をセット
			pcapiMessage.psFile = MapPath("../../Common/Message/MsgHotel.msg");

			//セクションからメッセージを取得
			pcapiMessage.psSec = "BirthdayPreInfo";

			//Hさん月誕生日
			if (Session["SSMEMBERID"] !=null && Session["SSMEMBERBIRTHDAY"]!=null) {
				strId=(string)Session["SSMEMBERID"];
				// This is not the lookup date; the query below uses the dtPreBirthDay that
				// GetFormData set.
				dtBirthDay=Starts.Mitetor.Common.User.Utility.GetLeapDate(((DateTime)Session["SSMEMBERBIRTHDAY"]).AddDays(-1));
			}
			
			//現在日付のプレゼント施設・プレゼント情報を取得する。
			dt=GetPresentHotel(dtPreBirthDay);

			//プレゼント施設、プレゼント情報が取得できなかった場合
			if(dt==null || dt.Rows.Count==0) {
				//プレゼント施設、プレゼント情報なしの旨を画面に表示
				plnNoData.Visible=true;
				// Key of the no-data message in the BirthdayPreInfo section, used only when the
				// query yields no rows.
				pcapiMessage.psKey = "Msg_BirthdayPreInfo_Present";
				lblNoData.Text=pcapiMessage.GetValFile();
			}
			else {
				//プレゼント施設、プレゼント情報をデータリストにセットする
				this.SetPresentHotel(dt);

			}
		}
		/// <summary>
		/// プレゼント施設情報IDと施設情報を取得する
		/// </summary>
		/// <param name="dtPreBirthDay">パラメータのHさん誕生日</param>
		/// <returns></returns>
		private DataTable GetPresentHotel(DateTime dtPreBirthDay)
		{
			String strSiteName = "";
			String strURL = "";
			int iSortCnt = 0;
			DataTable dt;
			//Table作成
			DataTable dtCreate = new DataTable();
			DataRow dr = null;
			
			// Present rows for the day before the birthday; each becomes one display row, in the
			// same order.
			dt = nosoption.GetBirthdayListByDate(1, dtPreBirthDay);

			dtCreate.Columns.Add(new DataColumn("pln1", typeof(bool)));
			dtCreate.Columns.Add(new DataColumn("pln2", typeof(bool)));
			dtCreate.Columns.Add(new DataColumn("areaname", typeof(string)));
			dtCreate.Columns.Add(new DataColumn("facilityname", typeof(string)));
			dtCreate.Columns.Add(new DataColumn("facilityid", typeof(string)));
			dtCreate.Columns.Add(new DataColumn("hotelurl", typeof(string)));
			dtCreate.Columns.Add(new DataColumn("presenturl", typeof(string)));
			dtCreate.Columns.Add(new DataColumn("presentname", typeof(string)));
			dtCreate.Columns.Add(new DataColumn("presentnote", typeof(string)));
			dtCreate.Columns.Add(new DataColumn("litFooter", typeof(bool)));
			dtCreate.Columns.Add(new DataColumn("fotterline", typeof(string)));
			dtCreate.Columns.Add(new DataColumn("pln4", typeof(bool)));

			for (; iSortCnt < dt.Rows.Count; iSortCnt++)
			{
				dr = dtCreate.NewRow();

				//データリスト１列目の改行用pnl
				dr["pln1"] = false;
				if(iSortCnt == 0)
					dr["pln1"] = true;
			

				//データリスト４列毎の改行用pnl
				dr["pln2"] = false;
				// pln2 marks indexes 0, 4, 8 and so on, the first item of each group of four,
				// while pln1 marks only index 0.
				if(iSortCnt % 4 == 0)
					dr["pln2"] = true;

				//地方名
				strSiteName = Starts.Mitetor.Common.User.Utility.ToStr(dt.Rows[iSortCnt]["S_AREA_NAME"]);
				// The area name is wrapped in brackets, or left empty when blank.
				dr["areaname"] = "";
				if(!strSiteName.Equals(""))
					dr["areaname"] = "[" + strSiteName + "]";
					
				//施設名
				strSiteName = Starts.Mitetor.Common.User.Utility.ToStr(dt.Rows[iSortCnt]["S_FACILITY_NAME"]);
				dr["facilityname"] = "";
				if(!strSiteName.Equals(""))
					dr["facilityname"] = strSiteName;

				//プレゼント施設ID
				strSiteName = Starts.Mitetor.Common.User.Utility.ToStr(dt.Rows[iSortCnt]["N_FACILITY_ID"]);
				// The raw facility ID is kept for the image path; "12" also yields the hotelurl
				// "../0012/".
				string strFacilityId = strSiteName;
				if(!strSiteName.Equals(""))
				{
					dr["facilityid"] = strSiteName;

					strURL = "../"+strSiteName.PadLeft(4, '0');
					strSiteName = strURL + "/";
					dr["hotelurl"] = strSiteName;
				}
					
				//プレゼントID
				strSiteName = Starts.Mitetor.Common.User.Utility.ToStr(dt.Rows[iSortCnt]["N_OPTION_ID"]);
				string strOptionId = strSiteName;
				// Needs both a hotel URL and an option ID; facility "12" with option "345" gives
				// "/Hotel/0012/images/option_00345.jpg".
				if((!strURL.Equals("")) && (!strSiteName.Equals("")))
				{
					strSiteName = string.Format("/Hotel/{0:0000}/images/option_{1:00000}.jpg",Starts.Mitetor.Common.User.Utility.ToInt(strFacilityId),Starts.Mitetor.Common.User.Utility.ToInt(strOptionId));
					dr["presenturl"] = strSiteName;
				}

				//プレゼント名
				strSiteName = Starts.Mitetor.Common.User.Utility.ToStr(dt.Rows[iSortCnt]["S_OPTION_NAME"]);
				dr["presentname"] = "";
				if(!strSiteName.Equals(""))
					dr["presentname"] = strSiteName;

				//プレゼント詳細
				strSiteName = Starts.Mitetor.Common.User.Utility.ToStr(dt.Rows[iSortCnt]["S_OPTION_DETAIL"]);
				dr["presentnote"] = "";
				if(!strSiteName.Equals(""))
					dr["presentnote"] = strSiteName;

				dr["litFooter"] = false;
				// A group ends at indexes 3, 7, 11 and at the last row; fotterline is three times
				// the items in the closing group, so five rows give "12" at index 3 and "3" at
				// index 4.
				if((iSortCnt > 0 && (iSortCnt+1) % 4 == 0) || iSortCnt == dt.Rows.Count-1)
				{
					int fcnt = (iSortCnt+1) % 4;
					if(fcnt == 0)
						fcnt = 4;

					//pln20 4列の閉じタグ
					dr["litFooter"] = true;

					dr["fotterline"] = ((fcnt)*3).ToString();
				}

				dr["pln4"] = false;
				// pln4 is true on the last row only.
				if(iSortCnt == dt.Rows.Count-1)
					dr["pln4"] = true;

				dtCreate.Rows.Add(dr);

			}
			// An empty query result gives an empty table rather than null, and ExecBind shows that
			// as the no-data panel.
			return dtCreate;
		}
		/// <summary>
		/// プレゼント施設情報IDと施設情報を取得し、データリストにバインドする
		/// </summary>
		/// <param name="dt">DataTable</param>
		private void SetPresentHotel(DataTable dt)
		{

			// Binds the reshaped table; item commands from these rows reach
			// dlBirthdayPresent_ItemCommand.
			this.dlBirthdayPresent.DataSource = dt;
			this.dlBirthdayPresent.DataBind();

		}

		/// <summary>
		/// お誕生日情報のリンク
		/// </summary>
		private void lkbBirthday_Click(object sender, System.EventArgs e)
		{
			//画面戻す(遷移元に戻るため)
			Server.Transfer(@"BirthdayHappyInfo.aspx");
		}
	
		///*******************************************************
		/// <summary>
		///処理概要  :データリスト選択時処理
		/// </summary>
		///       <param name="None"> 
		///       </param>
		/// <returns>なし</returns>
		///********************************************************
		private void dlBirthdayPresent_ItemCommand(object sender, System.Web.UI.WebControls.DataListCommandEventArgs e)
		{
			//hidden項目部分			
			FacilityID = ((HtmlInputHidden)e.Item.FindControl("hdFacilityID")).Value;
			//Label部分
			FacilityName = ((Label)e.Item.FindControl("lblFacilityName")).Text;
			//誕生月ページフラグ
			Flg = "P";

			//誕生月プレゼントへ
			Server.Transfer(@"./BirthdayVacantCalInfo.aspx");
		}
	}
}
