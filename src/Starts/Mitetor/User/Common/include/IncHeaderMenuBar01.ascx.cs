/*
 * Prepares a hotel menu bar on every Load, postbacks included. It settles on a four-digit facility
 * ID, builds the image path and hotel URL from the URL_ROOT_HTL setting, and takes the lower-case
 * current file name. It then asks ExistPlanCategory about four plan categories to set the is*
 * flags, and logs a facility view. getFidByPath is static and needs no instance.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	///		IncHeaderMenuBar01 の概要の説明です。
	/// </summary>
	public class IncHeaderMenuBar01 : System.Web.UI.UserControl
	{

		protected string strFacilityId = "";
		protected string strURL = "";
		protected string strImagePath = "";
		protected string strFileName = "";
		protected bool isIndex = false;
		protected bool is8800 = false;
		protected bool is15800 = false;
		protected bool is7800 = false;
		private string strFID = "";
		public string FID{ 
			get{ return this.strFID; }
			set{ this.strFID = value; }
		}
		private const string STRBLALNK = "";
	
		private void Page_Load(object sender, System.EventArgs e)
		{
			// The ID comes from the first source that has one: a /HOTEL/nnnn segment of the
			// request path, then the FID property, then the FID query value, then SSFACILITYID in
			// session. The last three are padded to four digits, so query FID=12 gives 0012, and
			// with no source at all the ID is an empty string.
			string strPageFID=getFidByPath(Request.Path);
			if (strPageFID == null) {
				if( strFID == "" )
				{
					strFID = Request.QueryString["FID"];
					if( strFID == null){
						object objSessionFID = Session["SSFACILITYID"];
						strFID = objSessionFID == null ? "" : objSessionFID.ToString().PadLeft(4,'0');
					}else{
						strFID = strFID.PadLeft(4,'0');
					}
				}
				else
				{
					strFID = strFID.PadLeft(4,'0');
				}
			}else{
				strFID=strPageFID;
			}

			string strTemp = System.Configuration.ConfigurationSettings.AppSettings["URL_ROOT_HTL"];
			strImagePath = (strTemp == null ? "../" : strTemp) + "images/";
			strURL = (strTemp == null ? "/HOTEL" : strTemp) + strFID + "/";
			strFileName = System.IO.Path.GetFileNameWithoutExtension(System.Web.HttpContext.Current.Request.Url.AbsoluteUri).ToLower();
			isIndex = ExistPlanCategory(strFID,"5");
			is8800 = ExistPlanCategory(strFID,"0");
			is15800 = ExistPlanCategory(strFID,"3");
			is7800 = ExistPlanCategory(strFID,"4");

			// ログを取る
			if( strFID.Length != 0 )
			{
				Starts.Mitetor.TravelBusiness.Facility objFacility = new Facility();
				objFacility.InsertFacilityViewLog(int.Parse(strFID),false);
			}
		}

		#region FIDを取得
		public static string getFidByPath(string path){
			string result = path.Clone().ToString();
			result = result.ToUpper();
			// FID探す
			int fIDIndex = result.IndexOf("/HOTEL/");
			// After upper-casing, the length check guarantees four characters follow the
			// seven-character /HOTEL/. Path /hotel/0123/top.aspx yields 0123, while 0000, a
			// negative number or a non-numeric segment yields null.
			if(fIDIndex >=0 && result.Length >= fIDIndex + 11){
				string fID = result.Substring(fIDIndex + 7,4);
				try{
					if(int.Parse(fID) > 0){
						return fID;
					}
				}catch(FormatException){
				}
			}
			return null;
		}
		#endregion
		
		
		/// <summary>
		/// 指定した施設IDが、宿プランカテゴリーの存在を調べる
		/// </summary>
		/// <param name="facilityId">施設ID</param>
		/// <param name="plan_category_id">宿プランカテゴリーID</param>
		/// <returns>指定した施設IDに該当する宿プランカテゴリーが含まれるか</returns>
		private bool ExistPlanCategory(string facilityId, string plan_category_id)
		{
			int iFacilityId = 0;
			try
			{
				iFacilityId = int.Parse(facilityId);
				Starts.Mitetor.TravelBusiness.Facility objFacility = new Facility(); 
				return objFacility.Exist_RLT_FACILITY_PLAN_CATEGORY(iFacilityId,plan_category_id);
			}
			catch
			{
				return false;
			}
		}
		
		
		#region Web フォーム デザイナで生成されたコード
		/// <summary>
		/// コントロールのインスタンス化
		/// </summary>
		protected override void OnInit(EventArgs e)
		{
			//
			// CODEGEN: この呼び出しは、ASP.NET Web フォーム デザイナで必要です。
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
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
