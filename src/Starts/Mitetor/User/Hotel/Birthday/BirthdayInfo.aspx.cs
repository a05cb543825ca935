/*
 * Lists the presents on offer for today's date and the hotels that give them. Page_Load sets the
 * session header kind to "H" on every request. On the first load only, it also calls ExecBind and
 * fills the hotel-reservation link. ExecBind points the message reader at the hotel message file
 * and asks GetPresentHotel for the current date's presents. It then either binds the reshaped rows
 * to dlBirthdayPresent through SetPresentHotel or shows plnNoData with a message from the file.
 * GetPresentHotel turns each source row into display values, plus flags that mark where each group
 * of four items opens and closes.
 */
using System;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data;
using System.Configuration;

using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Common;
using Starts.Mitetor.Common.Base;
using Starts.Mitetor.Common.User;
using Starts.Mitetor.Log.User;
using Starts.Mitetor.Data;

namespace Starts.Mitetor.User.Hotel.Birthday
{
	/// <summary>
	/// Summary description for BirthdayInfo.
	/// </summary>
	public class BirthdayInfo : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.LinkButton lbkBirthdayPreInfo;
		protected System.Web.UI.WebControls.Label lblDate1;
		protected System.Web.UI.WebControls.Label lblDate2;
		protected System.Web.UI.WebControls.Label lblDate3;
		protected System.Web.UI.WebControls.Button btReserve;
		protected System.Web.UI.WebControls.Label lblAreaName;
		protected System.Web.UI.WebControls.Label lblFacilityName;
		protected System.Web.UI.WebControls.Image imgPresentURL;
		protected System.Web.UI.HtmlControls.HtmlInputHidden hdFacilityID;
		protected System.Web.UI.WebControls.Label lblName;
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
		protected System.Web.UI.WebControls.LinkButton lkbThreeWeeks1;
		protected System.Web.UI.WebControls.LinkButton lkbThreeWeeks2;
		/// <summary>
		/// Business object that GetPresentHotel uses to fetch the present rows for a date; each
		/// page instance makes its own.
		/// </summary>
		private Starts.Mitetor.TravelBusiness.MitetorOption nosoption=new Starts.Mitetor.TravelBusiness.MitetorOption();
		protected System.Web.UI.WebControls.Label lblNoData;
		protected System.Web.UI.WebControls.Panel plnNoData;
		protected System.Web.UI.WebControls.Label lblNowDate;
		protected System.Web.UI.WebControls.HyperLink hlCom;
		/// <summary>
		/// Message reader; ExecBind sets psFile and psSec before the empty case sets psKey and
		/// calls GetValFile.
		/// </summary>
		Starts.Mitetor.Common.CommApi pcapiMessage=new CommApi();

		private void Page_Load(object sender, System.EventArgs e)
		{
			// This also runs on postbacks, so SSHEADKIND ends every request as "H", whether it was
			// missing or held another value.
			if(Session["SSHEADKIND"] == null)
				Session.Add("SSHEADKIND","H");
			else
			{
				if(!Session["SSHEADKIND"].ToString().Equals("H"))
					Session.Add("SSHEADKIND","H");
			}
			// Binding and link setup happen on the first request only, so postbacks from the link
			// buttons do not query again.
			if (!IsPostBack)
			{
				//プレゼントホテルがない場合gif
				plnNoData.Visible=false;

				//当日
				lblNowDate.Text = DateTime.Now.ToString("MM月dd日");

				//ページ表示時処理呼び出し
				this.ExecBind();

				SetComLink();
			}

		
		}

		private void SetComLink()
		{
			hlCom.Text = "ホテル予約";
			hlCom.NavigateUrl = "http://www.travel-site.example/hotel/";	
		}


		#region コロン予約以外コード Webフォームデザイナで生成されたコードです。
		/// <summary>
		/// InitializeComponent runs before base.OnInit so the Load and click handlers are attached
		/// before the page raises those events.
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
			this.lkbThreeWeeks1.Click += new System.EventHandler(this.lkbThreeWeeks1_Click);
			this.lkbThreeWeeks2.Click += new System.EventHandler(this.lkbThreeWeeks2_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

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
			//メッセージファイルパス情報をセット
			pcapiMessage.psFile = MapPath("../../Common/Message/MsgHotel.msg");

			//セクションからメッセージを取得
			pcapiMessage.psSec = "BirthdayInfo";

//***************2006/03/17 No.250 誕生月プレゼント表示変更 start***************
			DataTable dtPresent = null;
			DateTime dtmBirthday = System.DateTime.Now;

			//現在日付のプレゼント施設・プレゼント情報を取得する。

			dtPresent = GetPresentHotel(dtmBirthday);

			//プレゼント施設、プレゼント情報が取得できなかった場合
			if(dtPresent == null || dtPresent.Rows.Count == 0) {
				//プレゼント施設、プレゼント情報なしの旨を画面に表示
				plnNoData.Visible=true;
				// Key of the no-data message inside the BirthdayInfo section of the message file.
				pcapiMessage.psKey = "Msg_BirthdayInfo_Present";
				lblNoData.Text=pcapiMessage.GetValFile();
			}
			else {
				//プレゼント施設、プレゼント情報をデータリストにセットする
				this.SetPresentHotel(dtPresent);

			}
//***************2006/03/17 No.250 誕生月プレゼント表示変更 End***************
		}
		/// <summary>
		/// プレゼント施設情報IDと施設情報を取得する
		/// </summary>
		/// <param name="dtm">パラメータのHさん誕生日</param>
		/// <returns></returns>
		private DataTable GetPresentHotel(DateTime dtm)
		{
			String strSiteName = "";
			String strURL = "";
			int iSortCnt = 0;
			DataTable dt;
			//Table作成
			DataTable dtCreate = new DataTable();
			DataRow dr = null;
			
			dt = nosoption.GetBirthdayListByDate(1, dtm);

			// Row shape that SetPresentHotel hands to dlBirthdayPresent; renaming or removing a
			// column changes the fields the bound list receives.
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
				// pln2 marks the first item of each group of four: indexes 0, 4, 8 and so on,
				// while pln1 marks only index 0.
				if(iSortCnt % 4 == 0)
					dr["pln2"] = true;

				//地方名
				strSiteName = Starts.Mitetor.Common.User.Utility.ToStr(dt.Rows[iSortCnt]["S_AREA_NAME"]);
				// An empty area name stays empty rather than becoming "[]"; an area named X shows
				// as "[X]".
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
				int intFacilityId = Starts.Mitetor.Common.User.Utility.ToInt(strSiteName);
				// With an empty facility ID, facilityid and hotelurl are left unset in this row;
				// otherwise the ID is left-padded to four digits for a relative folder, so "12"
				// gives "../0012/".
				if(!strSiteName.Equals(""))
				{
					dr["facilityid"] = strSiteName;

					strURL = "../"+strSiteName.PadLeft(4, '0');
					strSiteName = strURL + "/";
					dr["hotelurl"] = strSiteName;
				}
					
				//プレゼントID
				strSiteName = Starts.Mitetor.Common.User.Utility.ToStr(dt.Rows[iSortCnt]["N_OPTION_ID"]);
				int intOptionId = Starts.Mitetor.Common.User.Utility.ToInt(strSiteName);
				// The image path needs both a hotel URL and an option ID; facility 12 with option
				// 345 gives "/Hotel/0012/images/option_00345.jpg", padded to four and five digits.
				if((!strURL.Equals("")) && (!strSiteName.Equals("")))
				{		
					strSiteName = string.Format("/Hotel/{0:0000}/images/option_{1:00000}.jpg",intFacilityId,intOptionId);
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
				// litFooter closes a group and is set on indexes 3, 7, 11 and on the last row;
				// fotterline is three times the items in that group, so with six rows index 3 gets
				// "12" and index 5 gets (6 % 4) * 3 = "6".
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
				// pln4 is set on the last row only; with a single row, pln1, pln2, litFooter and
				// pln4 are all true.
				if(iSortCnt == dt.Rows.Count-1)
					dr["pln4"] = true;

				dtCreate.Rows.Add(dr);

			}
			// When the query returns no rows, the loop never runs and an empty table with all
			// columns comes back, which ExecBind treats as no data.
			return dtCreate;
		}
		/// <summary>
		/// プレゼント施設情報IDと施設情報を取得し、データリストにバインドする
		/// </summary>
		/// <param name="dt">DataTable</param>
		private void SetPresentHotel(DataTable dt)
		{

			this.dlBirthdayPresent.DataSource = dt;
			this.dlBirthdayPresent.DataBind();

		}


		private void lkbThreeWeeks1_Click(object sender, System.EventArgs e)
		{
			// Both three-weeks links go to the same place: the URL_LOGIN app setting with paraP=B
			// appended.
			Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_LOGIN"] + "?paraP=B");
		}

		private void lkbThreeWeeks2_Click(object sender, System.EventArgs e)
		{
			Response.Redirect(System.Configuration.ConfigurationSettings.AppSettings["URL_LOGIN"] + "?paraP=B");
		}
	}
}
