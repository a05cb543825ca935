/*
 * Renders a hotel's data page whose four-digit facility ID is taken from the folder in the request
 * path. On first load it seeds header-kind and facility session keys when absent. It then looks up
 * the facility name, builds the title, keywords and description through HeadInfSet, binds the
 * header user control and points the name image at the facility folder. Any exception in that
 * sequence sends the user to the error page.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Configuration;

using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.TravelCommon.Common;
using Starts.Mitetor.User.Common.include;

namespace Starts.Mitetor.User.Hotel._data
{
	public partial class _data : System.Web.UI.Page
	{
		#region メンバ変数
		/// <summary>
		/// Header user control; it is data-bound after HeadInfSet fills Title, KeyWord and
		/// Description.
		/// </summary>
		protected Starts.Mitetor.User.Common.include.IncHeaderInfo ucHeadInf;
		protected System.Web.UI.WebControls.Image imgHotelNabication;
		#endregion

		#region メンバー変数定義

		private Search			search  = new Search();
		private Plan			plan    = new Plan();

		/// <summary>
		/// Public so the header control and markup can read them during binding.
		/// </summary>
		public string Title = "";
		public string KeyWord = "";	
		public string Description = "";
		protected string strFacilityID = "";
        protected string strFacilityName = "";


    #region ■プロパティ

    #region FacilityId
    /// <summary>
		/// 初期値処理
		/// </summary>
		private string m_facility_ID="-1";
    #endregion
    
    #endregion

    #endregion

    #region ■メソッド

    #region イベント

    #region Page_Load
    /// <summary>
    /// ページロード処理
    /// </summary>
    private void Page_Load(object sender, System.EventArgs e)
		{
			#region ページ認証チェック
			
			//URLをチェックして施設IDを取得
			//プロトコル以下のURLを取得して小文字にする
			string strUrl = Request.Path.ToLower();
			// For "/hotel/0123/data.aspx" pos is 11 and the four characters before it give "0123".
			int    pos = strUrl.LastIndexOf("/");

			// A path ending in neither data.aspx nor "/" leaves m_facility_ID at its default "-1".
			if(strUrl.EndsWith("data.aspx"))
				m_facility_ID = strUrl.Substring(pos-4,4);
			else if(strUrl.EndsWith("/"))
			{
				//異常時はエラー画面に遷移する
				Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"]+"Error/Error.aspx?ScrErr3002=");
			}
			#endregion

			if(!IsPostBack)
			{				
				#region Memory Load Sessionオブジェクト設定

				// The two lookups check for null, so existing session values, including a facility
				// chosen earlier, are kept.
				if (Session["SessionName.SSHEADKIND"]==null)
					Session.Add("SSHEADKIND","H");

				//現在選択中施設セッション
				if (Session["SSFACILITYID"]==null)
					Session.Add("SSFACILITYID",m_facility_ID);

				#endregion

				// Parsing, lookups, header binding and the image URL all sit in this try, so any
				// exception leads to the error page.
				try
				{
					strFacilityID = m_facility_ID;					
					
					strFacilityName = plan.GetFacilityName(int.Parse(m_facility_ID));	
		
					//HTMLタイトル　「施設名　都道府県名　エリア名」
					HeadInfSet(Convert.ToInt32(strFacilityID));
					ucHeadInf.DataBind();
					// Example: ID "0123" gives URL_ROOT_HTL + "0123/images/0123_name.gif".
					imgHotelNabication.ImageUrl = ConfigurationSettings.AppSettings["URL_ROOT_HTL"]+ m_facility_ID + "/images/"+  m_facility_ID  + "_name.gif" ;
				}
				catch
				{
					// 例外発生時はエラー画面に遷移
					Response.Redirect(ConfigurationSettings.AppSettings["URL_ROOT"]+"Error/Error.aspx?ScrErr3002=");
				}
			}			
		}
		#endregion

		#endregion

		#region HeadInfSet

		/// <summary>
		/// ヘッダー情報の生成
		/// </summary>
		private void HeadInfSet(int nFacilityID)
		{
			int nAreaID = -1;

			string strPrefectureName = "";
			string strAreaName = "";
			// This local hides the field of the same name, so the facility name set in Page_Load
			// is not changed here.
			string strFacilityName = "";

			DataTable dt = null;
			DataTable dtWk = null;

			Facility fclty = new Facility();
			Starts.Mitetor.TravelBusiness.Area area = new Starts.Mitetor.TravelBusiness.Area();

			dt = fclty.GetDetail(nFacilityID);
			// If the facility or its area has no row, the names stay empty and the title is still
			// built with blank parts.
			if(dt.Rows.Count > 0)
			{
				strFacilityName = Convert.ToString(dt.Rows[0]["S_FACILITY_NAME"]);
				nAreaID = Convert.ToInt32(dt.Rows[0]["N_AREA_ID"]);

				dtWk = area.GetDetail(nAreaID);
				if(dtWk.Rows.Count > 0)
				{
					strPrefectureName = Convert.ToString(dtWk.Rows[0]["S_PREFECTURE_NAME"]);
					strAreaName = Convert.ToString(dtWk.Rows[0]["S_AREA_NAME"]);
				}
			}
			Title = strFacilityName + " " + strPrefectureName + " " + strAreaName + "【OZmallの憧れホテルステイ予約】";
			// Keywords use the Japanese comma and include the area but not the prefecture.
			KeyWord = strFacilityName + "、" + strAreaName + "、予約";
			Description = "【8800円のホテルステイ予約】";
		}
		#endregion

		#endregion

		#region Web フォーム デザイナで生成されたコード 

		/// <summary>
		/// Page_Load is attached before base.OnInit runs.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: この呼び出しは ASP.NET Web フォーム デザイナで必要です。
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
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion
	}
}
