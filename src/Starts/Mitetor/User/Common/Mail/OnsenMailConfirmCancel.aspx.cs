/*
 * Lists a member's request mails two per page. Page_Load reads the member name from session and
 * loads a DataSet with REQUEST and HISTORY tables. The data comes from
 * RequestMail.GetListByMember, or from the local GetListByMember fixture when TestFlag is set. It
 * then fills parallel string arrays indexed by REQUEST row and exposes them as protected fields.
 * lblPageNum keeps the current page number across postbacks. Page_Load derives iPageNum, iNowPage
 * and startIndex from it, and the next and previous link handlers, which run after Page_Load, move
 * the number by one and recompute startIndex.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Web;
using System.Web.SessionState;
using System.Configuration;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using System.Data.SqlClient;
using System.Configuration;
using System.Data.OleDb;

namespace Starts.Mitetor.User.Common.Mail
{
	/// <summary>
	/// Summary description for OnsenMailConfirmCancel.
	/// </summary>
	public class OnsenMailConfirmCancel : System.Web.UI.Page
	{
		protected string strUserName;
		/// <summary>
		/// Set inside the row loop to the REQUEST row count, so it stays 0 when the table is empty.
		/// </summary>
		protected int count;
		protected int order;
		/// <summary>
		/// Every array below has one slot per REQUEST row, and the same index refers to the same
		/// request in each.
		/// </summary>
		protected string [] strCheckIndate;
		protected string strCheckIndateTemp;
		protected string strLoginDateTemp;
		protected string strPlanDateTemp;
		protected string [] strLoginDate;
		protected string [] strPlanDate;		
		protected string [] strHouseName;
		protected string [] strPlanName;
		protected string [] strEmailHistory;
		protected string [] strHouseCondition;
		protected string [] strBStock;
		/// <summary>
		///  テストのフラグ
		/// </summary>
		private bool FLAG_TEST = Convert.ToBoolean(ConfigurationSettings.AppSettings["TestFlag"]);

		/// <summary>
		/// Number of pages at two rows per page.
		/// </summary>
		protected int iPageNum;
		/// <summary>
		/// Index of the first REQUEST row on the current page, (page - 1) * 2.
		/// </summary>
		protected int startIndex;
		protected System.Web.UI.WebControls.LinkButton next;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.Label lblPageNum;
		protected System.Web.UI.WebControls.LinkButton cmdNextPage;
		protected int iNowPage;
		protected System.Web.UI.WebControls.LinkButton lastPage;

		private void Page_Load(object sender, System.EventArgs e)
		{
			if(FLAG_TEST) Session.Add("SSMEMBERLNAME","sample");
			if(FLAG_TEST) Session.Add("SSMEMBERFNAME","member");	
			
			// In test mode, placeholder names are put into session first so this concatenation has
			// values to read.
			strUserName = Session["SSMEMBERLNAME"].ToString() + Session["SSMEMBERFNAME"].ToString();
			DataSet dsMailInfo = new DataSet();
			DataTable tblRequest = new DataTable();
			DataTable tblList = new DataTable();
			// Stays 0 in test mode. Otherwise "H" maps to 1, "O" to 2 and anything else to 3.
			int nCategoryId=0;

			try
			{
				RequestMail requestMail = new RequestMail();
				//配額中メールを取得できるように変更
				if(FLAG_TEST) dsMailInfo = GetListByMember(1,"1");
				else
				{
					//共通ヘッダーには(駅)が 数値1
					nCategoryId =  "H".Equals(Session["SSHEADKIND"]) ? 1 : "O".Equals(Session["SSHEADKIND"]) ? 2 : 3;
					string memberId = Session["SSMEMBERID"].ToString();
					dsMailInfo = requestMail.GetListByMember(nCategoryId,memberId);
				}
				// The tables are looked up by name, so both sources must name them REQUEST and
				// HISTORY.
				tblRequest = dsMailInfo.Tables["REQUEST"];
				tblList = dsMailInfo.Tables["HISTORY"];
			}
			catch
			{
				// Any failure while loading sends the user to the error page. Response.Redirect
				// ends the response, so the loop below does not run with empty tables.
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"] + "Error/Error.aspx?ScrErr3002=");
			}
			strCheckIndate = new string [tblRequest.Rows.Count];
			strLoginDate = new string [tblRequest.Rows.Count];
			strHouseName = new string [tblRequest.Rows.Count];
			strPlanName = new string [tblRequest.Rows.Count];
			strEmailHistory = new string[tblRequest.Rows.Count];
			strHouseCondition = new string[tblRequest.Rows.Count];
			strPlanDate = new string[tblRequest.Rows.Count];
			strBStock = new string[tblRequest.Rows.Count];

			for(int nIdx=0; nIdx < tblRequest.Rows.Count;nIdx++)
			{
				count = tblRequest.Rows.Count;
				order = nIdx;
				strCheckIndateTemp = tblRequest.Rows[nIdx]["REQUEST_D_REQUEST_DATE"].ToString();
				// "D" is the long date pattern of the current culture; the last-time value below
				// uses "F", date plus time.
				strCheckIndate[nIdx] =Convert.ToDateTime(strCheckIndateTemp).ToString("D");

				strLoginDateTemp = tblRequest.Rows[nIdx]["REQUEST_D_ENTRY_DATE"].ToString();
				strLoginDate[nIdx] = Convert.ToDateTime(strLoginDateTemp).ToString("D");

				strPlanDateTemp = tblRequest.Rows[nIdx]["REQUEST_D_LAST_TIME"].ToString();
				strPlanDate[nIdx] = Convert.ToDateTime(strPlanDateTemp).ToString("F");
			

				strHouseName[nIdx] = tblRequest.Rows[nIdx]["REQUEST_S_FACILITY_NAME"].ToString();
				strPlanName[nIdx] = tblRequest.Rows[nIdx]["REQUEST_S_PLAN_NAME"].ToString();

				// Scans the whole HISTORY table for rows with the same mail id. When several
				// match, the last one wins; when none match, the slot stays null.
				for(int nInt=0; nInt < tblList.Rows.Count;nInt++)
				{
					if(tblRequest.Rows[nIdx]["REQUEST_N_REQUEST_MAIL_ID"].ToString().Equals(tblList.Rows[nInt]["HISTORY_N_REQUEST_MAIL_ID"].ToString()))
						strEmailHistory[nIdx]= Convert.ToDateTime(tblList.Rows[nInt]["HISTORY_D_SEND_DATE"]).ToString("F");
				}
				
				// A stock value of "1" gives the vacancy text and "0" the full text. Any other
				// value leaves the slot null.
				if("1".Equals(tblRequest.Rows[nIdx]["REQUEST_B_STOCK"].ToString()))
				{
					strHouseCondition[nIdx] = "空室";
				}
				else if("0".Equals(tblRequest.Rows[nIdx]["REQUEST_B_STOCK"].ToString()))
				{
					strHouseCondition[nIdx] = "満室";
				}

				// This array is filled from the B_STATE column, not from B_STOCK.
				strBStock[nIdx] = tblRequest.Rows[nIdx]["REQUEST_B_STATE"].ToString();
			}
			

			// Rounds up, so 5 rows give 5 / 2 + 1 = 3 pages, 4 rows give 2 pages and 0 rows give 0
			// pages.
			if(count%2 > 0)
				iPageNum = count/2+1;
			else
				iPageNum = count/2;

			startIndex = 0;

			// The label is empty only before any paging, so the first view shows page 1.
			if("".Equals(lblPageNum.Text))
				lblPageNum.Text = "1";

			iNowPage = Convert.ToInt32(lblPageNum.Text);
			// For page 3, startIndex is (3 - 1) * 2 = 4, which covers rows 4 and 5.
			startIndex = (iNowPage-1)*2;
		}

		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.cmdNextPage.Click += new System.EventHandler(this.cmdNextPage_Click_1);
			this.lastPage.Click += new System.EventHandler(this.lastPage_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		/// <summary>
		/// Page_Load has already set iNowPage from the label, so this moves one page forward. For
		/// example, page 2 becomes 3 and startIndex becomes 4.
		/// </summary>
		private void cmdNextPage_Click_1(object sender, System.EventArgs e)
		{
			lblPageNum.Text = System.Convert.ToString(iNowPage+1);
			iNowPage = Convert.ToInt32(lblPageNum.Text);
			//順序の始まるインデックス番号にする
			startIndex = (iNowPage-1)*2;
		}

		/// <summary>
		/// Moves one page back from the number Page_Load read. For example, page 3 becomes 2 and
		/// startIndex becomes 2.
		/// </summary>
		private void lastPage_Click(object sender, System.EventArgs e)
		{
			lblPageNum.Text = System.Convert.ToString(iNowPage-1);
			iNowPage = Convert.ToInt32(lblPageNum.Text);
			startIndex = (iNowPage-1)*2;
		}

		
		/// <summary>
		/// 会員ＩＤに対応した、配額中メール一覧を取得します。
		/// </summary>
		/// <param name="categoryId">
		/// ホテル 1
		/// 温泉   2 
		/// </param>
		/// 
		/// <param name="uniqueId">会員ＩＤ</param>
		/// <returns>DataSet</returns>
		public DataSet GetListByMember(int categoryId, string uniqueId)
		{
			#region テストデータ作成
			// Builds a REQUEST table with five rows and a HISTORY table with five rows. Their mail
			// ids match one to one, so every row gets a send date in Page_Load.
			DataTable tblRequest = new DataTable("REQUEST");

			//リクエストメール予約日
			tblRequest.Columns.Add(new DataColumn("REQUEST_D_REQUEST_DATE",typeof(string)));

			//リクエストメール登録日
			tblRequest.Columns.Add(new DataColumn("REQUEST_D_ENTRY_DATE",typeof(string)));

			//リクエストメール最終日
			tblRequest.Columns.Add(new DataColumn("REQUEST_D_LAST_TIME",typeof(string)));

			//施設名	
			tblRequest.Columns.Add(new DataColumn("REQUEST_S_FACILITY_NAME",typeof(string)));

			//プラン名
			tblRequest.Columns.Add(new DataColumn("REQUEST_S_PLAN_NAME",typeof(string)));

			tblRequest.Columns.Add(new DataColumn("HISTORY_D_SEND_DATE",typeof(string)));

			//空室状況
			tblRequest.Columns.Add(new DataColumn("REQUEST_B_STOCK",typeof(string)));

			//予約状況
			tblRequest.Columns.Add(new DataColumn("REQUEST_B_STATE",typeof(string)));

			//リクエストメールＩＤ
			tblRequest.Columns.Add(new DataColumn("REQUEST_N_REQUEST_MAIL_ID",typeof(string)));

			DataRow dr = tblRequest.NewRow();

			dr["REQUEST_D_REQUEST_DATE"] = "2005/10/11";
			dr["REQUEST_D_ENTRY_DATE"] = "2005/10/11";
			dr["REQUEST_D_LAST_TIME"] = "2005/10/11";
			dr["REQUEST_S_FACILITY_NAME"] = "神奈川県1";
			dr["REQUEST_S_PLAN_NAME"] = "横浜市1";
			// The fixture rows mix "0" and "1" stock values, so both status texts appear on the
			// page.
			dr["REQUEST_B_STOCK"] = "0";
			dr["REQUEST_B_STATE"] = "横浜市1";
			dr["HISTORY_D_SEND_DATE"] = "2005/10/11";
			dr["REQUEST_N_REQUEST_MAIL_ID"] = "11";

			tblRequest.Rows.Add(dr);

			dr = tblRequest.NewRow();

			dr["REQUEST_D_REQUEST_DATE"] = "2005/10/12";
			dr["REQUEST_D_ENTRY_DATE"] = "2005/10/12";
			dr["REQUEST_D_LAST_TIME"] = "2005/10/12";
			dr["REQUEST_S_FACILITY_NAME"] = "神奈川県2";
			dr["REQUEST_S_PLAN_NAME"] = "横浜市2";
			dr["REQUEST_B_STOCK"] = "1";
			dr["REQUEST_B_STATE"] = "横浜市2";
			dr["HISTORY_D_SEND_DATE"] = "2005/10/12";
			dr["REQUEST_N_REQUEST_MAIL_ID"] = "12";

			tblRequest.Rows.Add(dr);
	
			dr = tblRequest.NewRow();

			dr["REQUEST_D_REQUEST_DATE"] = "2005/10/13";
			dr["REQUEST_D_ENTRY_DATE"] = "2005/10/13";
			dr["REQUEST_D_LAST_TIME"] = "2005/10/13";
			dr["REQUEST_S_FACILITY_NAME"] = "神奈川県3";
			dr["REQUEST_S_PLAN_NAME"] = "横浜市3";
			dr["REQUEST_B_STOCK"] = "0";
			dr["REQUEST_B_STATE"] = "横浜市3";
			dr["HISTORY_D_SEND_DATE"] = "2005/10/13";
			dr["REQUEST_N_REQUEST_MAIL_ID"] = "13";

			tblRequest.Rows.Add(dr);
			
			dr = tblRequest.NewRow();

			dr["REQUEST_D_REQUEST_DATE"] = "2005/10/14";
			dr["REQUEST_D_ENTRY_DATE"] = "2005/10/14";
			dr["REQUEST_D_LAST_TIME"] = "2005/10/14";
			dr["REQUEST_S_FACILITY_NAME"] = "神奈川県4";
			dr["REQUEST_S_PLAN_NAME"] = "横浜市4";
			dr["REQUEST_B_STOCK"] = "1";
			dr["REQUEST_B_STATE"] = "神奈川県4";
			dr["HISTORY_D_SEND_DATE"] = "2005/10/14";
			dr["REQUEST_N_REQUEST_MAIL_ID"] = "14";

			tblRequest.Rows.Add(dr);

			dr = tblRequest.NewRow();

			dr["REQUEST_D_REQUEST_DATE"] = "2005/10/15";
			dr["REQUEST_D_ENTRY_DATE"] = "2005/10/15";
			dr["REQUEST_D_LAST_TIME"] = "2005/10/15";
			dr["REQUEST_S_FACILITY_NAME"] = "神奈川県5";
			dr["REQUEST_S_PLAN_NAME"] = "横浜市5";
			dr["REQUEST_B_STOCK"] = "1";
			dr["REQUEST_B_STATE"] = "横浜市5";
			dr["HISTORY_D_SEND_DATE"] = "2005/10/15";
			dr["REQUEST_N_REQUEST_MAIL_ID"] = "15";

			tblRequest.Rows.Add(dr);

			


			//最終送信日取得用テーブル
			DataTable tblList = new DataTable("HISTORY");
			
			//リクエストメールＩＤ
			tblList.Columns.Add(new DataColumn("HISTORY_N_REQUEST_MAIL_ID",typeof(string)));

			//メール送信日
			tblList.Columns.Add(new DataColumn("HISTORY_D_SEND_DATE",typeof(string)));


			// Each HISTORY row links to a REQUEST row through HISTORY_N_REQUEST_MAIL_ID.
			dr = tblList.NewRow();

			
			dr["HISTORY_N_REQUEST_MAIL_ID"] = "11";
			dr["HISTORY_D_SEND_DATE"] = "2005/10/11";
			tblList.Rows.Add(dr);

			dr = tblList.NewRow();

			
			dr["HISTORY_N_REQUEST_MAIL_ID"] = "12";
			dr["HISTORY_D_SEND_DATE"] = "2005/10/12";

			tblList.Rows.Add(dr);

			dr = tblList.NewRow();

			
			dr["HISTORY_N_REQUEST_MAIL_ID"] = "13";
			dr["HISTORY_D_SEND_DATE"] = "2005/10/13";

			tblList.Rows.Add(dr);

			dr = tblList.NewRow();

			
			dr["HISTORY_N_REQUEST_MAIL_ID"] = "14";
			dr["HISTORY_D_SEND_DATE"] = "2005/10/14";

			tblList.Rows.Add(dr);

			dr = tblList.NewRow();

			
			dr["HISTORY_N_REQUEST_MAIL_ID"] = "15";
			dr["HISTORY_D_SEND_DATE"] = "2005/10/15";

			tblList.Rows.Add(dr);
			
			// The table names given above are the ones Page_Load looks up.
			DataSet dsList = new DataSet();

			dsList.Tables.Add(tblRequest);
			dsList.Tables.Add(tblList);
			#endregion
			return dsList;
		}
	}
}
