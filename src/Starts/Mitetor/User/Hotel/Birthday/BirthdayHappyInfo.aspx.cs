/*
 * Shows a logged-in member the birthday presents offered in their birth month, then passes a
 * chosen facility on to the vacancy calendar page. Page_Load first checks five member session keys
 * and the header kind. On a first load it also accepts only requests transferred from the login
 * page or BirthdayPreInfo. It then fills the birthday labels and calls ExecBind. ExecBind reshapes
 * the option rows in GetPresentHotel and either binds them or shows a message. Clicking an item
 * stores its facility ID, its name and Flg "B" in this page's properties, then calls
 * Server.Transfer.
 */
using System;
using System.Data;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Configuration;

using Starts.Mitetor.Common.Admin;
using Starts.Mitetor.Common.User;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Log;

namespace Starts.Mitetor.User.Hotel.Birthday
{
	/// <summary>
	/// キャンペーンページ構築の為、当クラスを作成しました。
	/// BirthdayHappyInfo の概要の説明です。
	/// </summary>
	public class BirthdayHappyInfo : System.Web.UI.Page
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
      protected System.Web.UI.WebControls.DataList dlBirthdayPresent;
      protected System.Web.UI.WebControls.Panel plnNoData;
      protected System.Web.UI.WebControls.Label lblNoData;
      protected System.Web.UI.WebControls.HyperLink hlCom;
      /// <summary>
      /// Set from the clicked DataList item in dlBirthdayPresent_ItemCommand, immediately before
      /// the transfer to the vacancy calendar page.
      /// </summary>
      private string strFacilityID;
      protected System.Web.UI.WebControls.Label lblBDDateFirst;
      protected System.Web.UI.WebControls.Label lblBDDateScond;
      protected System.Web.UI.WebControls.Label lblFullBDDate;
      protected System.Web.UI.WebControls.Label lblMemberId;
      private string strFacilityName;
      /// <summary>
      /// The only value this class ever assigns is "B", in dlBirthdayPresent_ItemCommand.
      /// </summary>
      private string strFlg;

      // オプション情報
      private Starts.Mitetor.TravelBusiness.MitetorOption nosoption = new Starts.Mitetor.TravelBusiness.MitetorOption();
      // 誕生日
      private DateTime dtBirthDay = DateTime.MinValue;
      // 会員ID
      private string strId = null;
      // メッセージ
      private Starts.Mitetor.Common.CommApi pcapiMessage = new Starts.Mitetor.Common.CommApi();

		/// <summary>
		/// Public, so the values set just before Server.Transfer remain readable on this page
		/// instance during the transfer.
		/// </summary>
		public string Flg
		{
			get{return strFlg;}
			set{strFlg = value;}
		}

		public string FacilityID
		{
			get{return strFacilityID;}
			set{strFacilityID = value;}
		}
		public string FacilityName
		{
			get{return strFacilityName;}
			set{strFacilityName= value;}
		}
		/// <summary>
		/// Runs on every request, postbacks included, so the session checks below also guard the
		/// link and item events.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			// セッションの取得(MEMBERIDとPASSWORD)
			// セッションがのタイムアウト時には、トップ画面へ遷移
			if (Session["SSHEADKIND"] == null || Session["SSMEMBERID"] == null  || Session["SSMEMBERFNAME"] == null 
				|| Session["SSMEMBERLNAME"] == null || Session["SSMEMBERBIRTHDAY"] == null)
			{ 
				// If any one of the five member keys is missing, for example after a session
				// timeout, the user goes to the top page. Redirect ends the response here, so
				// later lines never read a null key.
				Response.Redirect("http://www.hotel-portal.example/");
			} 
	        // 認証対象の遷移区分がHで無い場合、エラー画面へ遷移
			else if(!Session["SSHEADKIND"].ToString().Equals("H"))
			{
				// Reached only when all five keys exist. Any header kind other than "H" goes to
				// the error page.
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
			}

			// On a postback the labels and list come back from view state, so only the event
			// handlers run.
			if (!IsPostBack) 
			{ 
				// リンク検索元、BirthdayPreInfo
				// リンク検索元以外は、直接のURL指定の為、エラー画面へ遷移し、表示しない。
				if (!(this.Context.Handler is Starts.Mitetor.User.Common.Login.LoginReg) && !(this.Context.Handler is BirthdayPreInfo))
				{
					// During Server.Transfer, Context.Handler still refers to the calling page. A
					// URL typed in directly makes this page the handler and is rejected, so only
					// arrivals from LoginReg or BirthdayPreInfo get through.
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr30004=");
				}
				// Hidden by default. ExecBind turns it back on when no present rows come back.
				plnNoData.Visible = false;
				// 画面の表示
				SetFormData();
				// 掲載施設の表示
				ExecBind();

				// Fixed text and target, unrelated to the member's data.
				SetComLink();
			} 
		}

		/// <summary>
		/// コームのリンク用設定
		/// </summary>
		private void SetComLink()
		{
			hlCom.Text = "ホテル予約";
			hlCom.NavigateUrl = "http://www.hotel-portal.example/hotel/";
		}

		/// <summary>
		/// 画面表項目の設定
		/// </summary>
		private void SetFormData()
		{
			// 閏年対応のため 
			DateTime dtBirthDay = Utility.GetLeapDate((DateTime)Session["SSMEMBERBIRTHDAY"]);
			// The same month-day text is written to two labels, for example "03月15日" for a 15
			// March birthday.
			lblBDDateFirst.Text =  dtBirthDay.ToString("MM月dd日");
			// Joins the last name, a space, then the first name.
			lblMemberId.Text = Session["SSMEMBERLNAME"].ToString() + " " + Session["SSMEMBERFNAME"].ToString() ;
			lblBDDateScond.Text =  dtBirthDay.ToString("MM月dd日");
			lblFullBDDate.Text = dtBirthDay.ToString("yyyy年MM月dd日");
			// The link names the day before the birthday. A 15 March birthday gives
			// "03月14日のプレバースデイ限定プレゼント". AddDays(-1) on 1 March gives 28 or 29 February, depending
			// on the year of the adjusted date.
			lbkBirthdayPreInfo.Text = dtBirthDay.AddDays(-1).ToString("MM月dd日") + "のプレバースデイ限定プレゼント";
		}

		#region Web フォーム デザイナで生成されたコード 
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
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
			this.lbkBirthdayPreInfo.Click += new System.EventHandler(this.lbkBirthdayPreInfo_Click);
			this.dlBirthdayPresent.ItemCommand += new System.Web.UI.WebControls.DataListCommandEventHandler(this.dlBirthdayPresent_ItemCommand);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
		/// <summary>
		/// コントロールバインド
		/// </summary>
		private void ExecBind()
		{
			// The message file path is resolved relative to this page. psSec picks the section and
			// psKey, set below, picks the entry.
			pcapiMessage.psFile = MapPath("../../Common/Message/MsgHotel.msg");
			pcapiMessage.psSec = "BirthdayHappyInfo";

			DataTable dt = null;
			// If either key is missing, dtBirthDay keeps DateTime.MinValue. Page_Load has already
			// redirected in that case, though.
			if(Session["SSMEMBERID"] != null && Session["SSMEMBERBIRTHDAY"] != null)
			{
				strId = (string)Session["SSMEMBERID"];
				// 閏年対応のため 
				dtBirthDay = Utility.GetLeapDate((DateTime)Session["SSMEMBERBIRTHDAY"]);
			}
			// Uses the field, not the local variable that SetFormData declares under the same
			// name.
			dt = GetPresentHotel(dtBirthDay);
			// GetPresentHotel always returns a new table, so this branch in effect means the
			// option query gave zero rows. The DataList is then left unbound.
			if (dt == null || dt.Rows.Count == 0)
			{
				plnNoData.Visible = true;
				pcapiMessage.psKey = "Msg_BirthdayHappyInfo_Present"; 
				lblNoData.Text = pcapiMessage.GetValFile(); 
			}
			else
			{
				SetPresentHotel(dt);
			}
		}

		/// <summary>
		/// 誕生月（プレ区分は、1：当月、2：翌月）、施設の施設IDのみDB取得
		/// </summary>
		/// <param name="dtBirthDay">誕生日</param>
		/// <returns>表示用データテーブル</returns>
		private DataTable GetPresentHotel(DateTime dtBirthDay)
		{
			string strValue = "";
			string strFoldName = "";
			int nParamCount = 0;
			DataTable dt;

			// 誕生月（当月分）を取得
			dt = nosoption.GetBirthdayListByDate(1, dtBirthDay);
			// ビルの列設定
			DataTable dtNew = new DataTable(); 
			// The five flag columns are worked out from each row's index so that items fall into
			// groups of four. The other columns carry text and links.
			dtNew.Columns.Add(new DataColumn("pln1", typeof(bool))); 
			dtNew.Columns.Add(new DataColumn("pln2", typeof(bool))); 
			dtNew.Columns.Add(new DataColumn("areaname", typeof(string))); 
			dtNew.Columns.Add(new DataColumn("facilityname", typeof(string))); 
			dtNew.Columns.Add(new DataColumn("facilityid", typeof(string))); 
			dtNew.Columns.Add(new DataColumn("hotelurl", typeof(string))); 
			dtNew.Columns.Add(new DataColumn("presenturl", typeof(string))); 
			dtNew.Columns.Add(new DataColumn("presentname", typeof(string)));
			dtNew.Columns.Add(new DataColumn("presentnote", typeof(string))); 
			dtNew.Columns.Add(new DataColumn("litFooter", typeof(bool))); 
			dtNew.Columns.Add(new DataColumn("fotterline", typeof(string))); 
			dtNew.Columns.Add(new DataColumn("pln4", typeof(bool))); 

			DataRow dr = null; 

			// データセットを展開します。点数分ループ。
			for (;nParamCount < dt.Rows.Count;nParamCount++)
			{ 
				// Example with 6 rows, indexes 0 to 5: pln1 is true at 0, pln2 at 0 and 4,
				// litFooter at 3 and 5, and pln4 at 5.
				dr = dtNew.NewRow();
				dr["pln1"] = false;
				if(nParamCount == 0)
					dr["pln1"] = true;
				dr["pln2"] = false;
				if(nParamCount % 4 == 0)
					dr["pln2"] = true;
				strValue = Utility.ToStr(dt.Rows[nParamCount]["S_AREA_NAME"]);
				dr["areaname"] = "";
				// An area name is wrapped in brackets, for example "[X]". An empty one stays "".
				if(!strValue.Equals(""))
					dr["areaname"] = "[" +strValue + "]";
				strValue = Utility.ToStr(dt.Rows[nParamCount]["S_FACILITY_NAME"]);
				dr["facilityname"] = "";
				if(!strValue.Equals(""))
					dr["facilityname"] = strValue;
				strValue = Utility.ToStr(dt.Rows[nParamCount]["N_FACILITY_ID"]);
				string strfacilityid = strValue;
				if (!strValue.Equals(""))
				{
					dr["facilityid"] = strValue;
					// Pads the facility ID to four digits, so "12" becomes "../0012/". If the ID
					// is empty, facilityid and hotelurl stay DBNull.
					strFoldName = "../" + strValue.PadLeft(4,'0');
					strValue = strFoldName + "/";
					dr["hotelurl"] = strValue;
				}
				strValue = Utility.ToStr(dt.Rows[nParamCount]["N_OPTION_ID"]);
				string strOptionID = strValue;
				// strFoldName is declared outside the loop, so on later rows this test sees the
				// last non-empty folder.
				if(!strFoldName.Equals("") && !strValue.Equals(""))
				{
					// Facility 12 with option 345 gives "/Hotel/0012/images/option_00345.jpg".
					strValue = string.Format("/Hotel/{0:0000}/images/option_{1:00000}.jpg",Utility.ToInt(strfacilityid),Utility.ToInt(strOptionID));
					dr["presenturl"] = strValue;
				}
				strValue = Utility.ToStr(dt.Rows[nParamCount]["S_OPTION_NAME"]);
				dr["presentname"] = "";
				if(!strValue.Equals(""))
					dr["presentname"] = strValue;
				strValue = Utility.ToStr(dt.Rows[nParamCount]["S_OPTION_DETAIL"]);
				dr["presentnote"] = "";
				if(!strValue.Equals(""))
					dr["presentnote"] = strValue;
				dr["litFooter"] = false;
				// True on every fourth item (indexes 3, 7, ...) and on the last item, so each
				// group, including a partial final one, gets one footer.
				if((nParamCount > 0 && (nParamCount + 1)%4 == 0) || nParamCount == dt.Rows.Count - 1)
				{
					// fotterline is three times the number of items in the group. A full group
					// gives "12". With 6 rows, index 5 gives (6 % 4) = 2, so "6". A single row
					// gives "3".
					int nZap = (nParamCount + 1)%4;
					if(nZap == 0)
						nZap = 4;
					dr["litFooter"] = true;
					dr["fotterline"] = (nZap * 3).ToString();
				}
				dr["pln4"] = false;
				if(nParamCount == dt.Rows.Count - 1)
					dr["pln4"] = true;
				dtNew.Rows.Add(dr); 
			} 
			return dtNew;
		}

		/// <summary>
		/// データバインドを行います。
		/// <param name="dt">データテーブル</param>
		/// </summary>
		private void SetPresentHotel(DataTable dt)
		{
			// データバインドを行います。

			dlBirthdayPresent.DataSource = dt; 
			dlBirthdayPresent.DataBind();
		}

		/// <summary>
		/// 戻るボタンクリック処理
		/// <param name="sender">送信側</param>
		/// <param name="e">ｲﾍﾞﾝﾄ ﾃﾞｰﾀ</param> 
		/// </summary>
		private void lbkBirthdayPreInfo_Click(object sender, System.EventArgs e)
		{
			// Transfers to the pre-birthday page, so that page sees this page as Context.Handler.
			Server.Transfer("BirthdayPreInfo.aspx");
		}

		private void dlBirthdayPresent_ItemCommand(object sender, System.Web.UI.WebControls.DataListCommandEventArgs e)
		{
			// Reads the hidden field and label of the item that raised the command, whatever its
			// command name.
			FacilityID = ((HtmlInputHidden)e.Item.FindControl("hdFacilityID")).Value;
			FacilityName = ((Label)e.Item.FindControl("lblFacilityName")).Text;
			// The three properties are set before the transfer, while this page instance is still
			// the handler.
			Flg = "B";
			// 遷移
			Server.Transfer("./BirthdayVacantCalInfo.aspx");
		}
	}
}
