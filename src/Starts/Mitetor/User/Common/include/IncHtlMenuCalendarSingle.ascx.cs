/*
 * Fills an area drop-down with prefecture headers and their areas, then turns the user's choice
 * into search conditions. On the first request, Page_Load asks Area for rows with plan and hotel
 * counts and passes them to FillAreaDropDownList. That method adds a header per prefecture and an
 * indented item per area, and appends each prefecture's summed facility count to its header. When
 * the selection changes, the handler tells a header from an area by its tree mark. It writes the
 * condition to the session and redirects to the area search result page.
 */
using System;
using System.Data;
using System.Configuration;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;

namespace Starts.Mitetor.User.Common.include
{
	/// <summary>
	///	IncHtlMenuCalendarSingle の概要の説明です。
	/// </summary>
	public class IncHtlMenuCalendarSingle : System.Web.UI.UserControl
	{
		/// <summary>
		/// Plan category sent both to the area count query and as the paraC query parameter of the
		/// redirect URL.
		/// </summary>
		private string planCategory ="3";  // 3:シングルページ
		private Area area = new Area();
		
        /// <summary>
        /// Session keys that the selection handler fills before it redirects: the flag holds "1"
        /// for a prefecture or "2" for an area.
        /// </summary>
        private const string PARA_CONDITION_FLAG = "ConditionFlg";
        private const string PARA_CONDITION_ID = "ConditionID";
        private const string PARA_PREFECTURE_NAME = "PrefectureName";
        protected DropDownList AreaDropDownList;
        private int categoryId;
        
        private void Page_Load(object sender, System.EventArgs e)
        {
            var prefModeKbn = "H";
            switch (prefModeKbn)
            {
                case "H":
                    categoryId = 1;
                    break;
                case "O":
                    categoryId = 2;
                    break;
                default:
                    categoryId = 3;
                    break;
            }
            // The list is built only on the first request, so items are not added again on
            // postbacks.
            if (categoryId.Equals(1) && IsPostBack!= true) // ページ初回の場合のみ実行
            {
                // 都道府県,エリア(プラン数，ホテル数表示)
                DataTable SelEachPlanArea = area.GetAreaListCountByPlanCategory(categoryId,planCategory);
                FillAreaDropDownList(SelEachPlanArea);
            }
        }

        #region FillAreaDropDownList

        private void FillAreaDropDownList(DataTable dt)
        {

            // Prefecture of the previous row. A new header starts whenever the name changes, so
            // rows must arrive grouped by prefecture.
            string prefectureNameRecord = string.Empty;
            // Index 0 is a blank entry and index 1 is the all-hotels entry with value "-1". The
            // first prefecture header therefore lands at index 2.
            AreaDropDownList.Items.Add(string.Empty);
            AreaDropDownList.Items.Add(new ListItem("全掲載ホテル", "-1"));
            var loop = 0;
            var facilityCount = 0;
            // Index of the current prefecture header, or -1 before the first one, so its total can
            // be appended once the next header or the end is reached.
            var lastPrefItemIndex = -1;

            foreach (DataRow myRow in dt.Rows)
            {
                var r_prefectureName = myRow["S_PREFECTURE_NAME"].ToString();
                var r_prefectureId = myRow["N_PREFECTURE_ID"].ToString();
                var r_areaName = myRow["S_AREA_NAME"].ToString();
                var r_areaId = myRow["N_AREA_ID"].ToString();
                var r_facilityCount = Convert.ToInt32(myRow["N_FACILITY_COUNT"]);

                // Example: rows (P1,A1,5), (P1,A2,3), (P2,B1,2) yield P1(8), ┣A1(5), ┗A2(3),
                // P2(2), ┗B1(2).
                if (string.Empty.Equals(prefectureNameRecord) ||
                    !(prefectureNameRecord.Equals(r_prefectureName)))
                {
                    prefectureNameRecord = r_prefectureName;
                    AreaDropDownList.Items.Add(new ListItem(r_prefectureName, r_prefectureId));
                    if (-1 != lastPrefItemIndex)
                    {
                        var prefItem = AreaDropDownList.Items[lastPrefItemIndex];
                        prefItem.Text += "(" + facilityCount + ")";
                    }

                    lastPrefItemIndex = AreaDropDownList.Items.Count - 1;

                    // More than three items means this is not the first header. The item just
                    // before the new header is then the previous prefecture's last area, and its ┣
                    // is swapped for ┗.
                    if (AreaDropDownList.Items.Count > 3)
                    {
                        var areaItem = AreaDropDownList.Items[AreaDropDownList.Items.Count - 2];
                        areaItem.Text = "┗" + areaItem.Text.Substring(1, areaItem.Text.Length - 1);
                    }
                    facilityCount = 0;
                }

                // Only the very last row is marked ┗ here; the last area of each earlier
                // prefecture is corrected when the next header is added.
                if (dt.Rows.Count - 1 > loop)
                {
                    // The area value is the area id with "00" appended; the selection handler
                    // strips those two characters again.
                    AreaDropDownList.Items.Add(new ListItem("┣" + r_areaName + "(" + r_facilityCount + ")", r_areaId + "00"));
                }
                else
                {
                    AreaDropDownList.Items.Add(new ListItem("┗" + r_areaName + "(" + r_facilityCount + ")", r_areaId + "00"));
                }
                loop += 1;
                facilityCount += r_facilityCount;
            }

            // The final prefecture has no following header, so its total is appended here.
            if (-1 != lastPrefItemIndex)
            {
                var prefItem = AreaDropDownList.Items[lastPrefItemIndex];
                prefItem.Text += "(" + facilityCount + ")";
            }
        }

        #endregion

        private void AreaDropDownList_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            var directionUrl = ConfigurationSettings.AppSettings["URL_ROOT"] + "Search/EachPlanAreaSrchRslt.aspx?paraC=" + planCategory;
            var selectedItemText = AreaDropDownList.SelectedItem.Text;
            var strList = new[] { '┣', '┗' };

            // Selecting the blank entry does nothing.
            if (string.Empty.Equals(selectedItemText)) return;
            if ("-1" == AreaDropDownList.SelectedItem.Value) Response.Redirect(directionUrl);
            //全掲載ホテル選択時
            else if (selectedItemText.IndexOfAny(strList) > -1)
            {
                Session.Add(PARA_CONDITION_FLAG, "2");
                // Drops the trailing "00" added when the list was filled, leaving the area id.
                Session.Add(PARA_CONDITION_ID, AreaDropDownList.SelectedItem.Value.Substring(0, AreaDropDownList.SelectedValue.Length - 2));
                var areaId = AreaDropDownList.SelectedItem.Value.Substring(0, AreaDropDownList.SelectedValue.Length - 2);
                if(areaId != null && areaId.ToString().Length >0)
                    Response.Redirect(directionUrl + "&AREAID=" + areaId);
                else
                    Response.Redirect(directionUrl);
            }
            else
            {
                Session.Add(PARA_CONDITION_FLAG, "1");
                Session.Add(PARA_CONDITION_ID, AreaDropDownList.SelectedItem.Value);
                // The prefecture name is the header text before "(", which relies on the count
                // suffix added by FillAreaDropDownList.
                Session.Add(PARA_PREFECTURE_NAME, selectedItemText.Substring(0, selectedItemText.IndexOf("(")));
                var prefId = AreaDropDownList.SelectedItem.Value;
                if (prefId != null && prefId.ToString().Length > 0)
                    Response.Redirect(directionUrl + "&PREFECTUREID=" + prefId);
                else
                    Response.Redirect(directionUrl);
            }
        }

        // 注意: レイアウトデザイナで必要とされます。
        override protected void OnInit(EventArgs e)
        {
            // CODEGEN : この呼び出しは ASP.NET Web フォーム デザイナで必要とされます。
            InitializeComponent();
            base.OnInit(e);
        }
		
        /// <summary>
        ///	デザイナ サポートに必要なメソッドです。
        /// このメソッドの内容をコード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.AreaDropDownList.SelectedIndexChanged += new System.EventHandler(this.AreaDropDownList_SelectedIndexChanged);
            this.Load += new System.EventHandler(this.Page_Load);

        }
    }
}
