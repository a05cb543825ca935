/*
 * Shows a limited plan's details in a popup window, and only when the opening page has set session
 * key "SSGIRIGIRI" to "G"; otherwise the window closes itself. On first load, Page_Load consumes
 * that flag, SetSessionValues moves the plan values from session into labels, and SetScreenItems
 * reads the plan's detail row through Plan.GetDetail to fill the rest of the screen. On postbacks
 * the handlers rely on those labels keeping their text, because the session keys are gone by then.
 * The link buttons switch the large image among pictures 1 to 5. The two reserve buttons write the
 * values back to session, submit the opener's form and close the popup.
 */
using System;
using System.Data;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using Starts.Mitetor.TravelBusiness;
using Starts.Mitetor.Common.User;

namespace Torlato.Mitetor.User.Hotel.GiriGiri
{
	/// <summary>
	/// 限定プラン詳細ポップアップ
	/// </summary>
    public class LimitPopupShow : Page
    {
        /// <summary>
        /// The labels double as storage: hidden values such as plan, facility, area, room and plan
        /// type ids sit here so the click handlers can read them after the session copies have been
        /// removed.
        /// </summary>
        protected Label lblDetail;
        protected Label lblLodgingNum;
        protected Label lblPlanName;
        protected Label lblCheckInTime;
        protected Label lblCheckOutTime;
        protected Label lblCheckInDate;
        protected Label lblPlanDispPrice;
        protected Label lblPlanNormalPrice;
        protected Label lblPercent;
        protected LinkButton lbkLinkScond;
        protected LinkButton lbkLinkThrid;
        protected LinkButton lbkLinkForth;
        protected LinkButton lbkLinkFifth;
        protected Image imgPhoto;
        /// <summary>
        /// The large plan picture; SetScreenItems and the five link handlers set its ImageUrl.
        /// </summary>
        protected System.Web.UI.WebControls.Image img;
        protected ImageButton imgClose;
        protected Label lblLodgingMin;
        protected Label lblLodgingMax;
        protected Label lblPlanId;
        protected Label lblFacilityId;
        protected Label lblFacilityName;
        protected Label lblPlanBasePrice;
        protected Label lblCheckInFrom;
        protected ImageButton imgGoToLoginFirst;
        protected ImageButton imgGoToLoginScond;
        protected Label lblPlanTypeId;
        protected Label lblRoomId;
        protected Label lblAreaId;
        protected Label lblAttention;
        protected Panel frmpnl;
        protected LinkButton lbkLinkFirst;

        /// <summary>
        /// Handles the Load event of the Page_ control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void Page_Load(object sender, System.EventArgs e)
        {
            // 初期処理
            if (!IsPostBack) {
                // ギリギリプランによる呼び出しではない場合
                if (Session["SSGIRIGIRI"] == null || !Session["SSGIRIGIRI"].ToString().Equals("G")) {
                    // Hiding the page stops its controls from rendering, so the response carries
                    // only the close script written below.
                    Visible = false;

                    string scriptWindowClose = "";
                    scriptWindowClose += "<script language=javascript>";
                    scriptWindowClose += "window.close();";
                    scriptWindowClose += "</script>";
                    Response.Write(scriptWindowClose);

                    // Returning here matters: SetSessionValues would throw if the plan values were
                    // never put in session.
                    return;
                }
                else {
                    // The flag is single use, so reloading the popup without the opener setting it
                    // again closes the window.
                    Session.Remove("SSGIRIGIRI");
                }

                // Sessionから情報を吸い上げる
                SetSessionValues();

                // 画面セット
                SetScreenItems();
            }
        }

        /// <summary>
        /// Sessionに保持した値を変数に格納する。
        /// </summary>
        private void SetSessionValues()
        {
            // Every key read here must be present, because calling ToString on a missing session
            // entry throws NullReferenceException; the values are copied into labels because the
            // keys are removed right after.
            lblFacilityName.Text = Session["SSFACILITYNAME"].ToString();
            lblFacilityId.Text = Session["SSFACILITYID"].ToString();
            lblPlanName.Text = Session["SSPLANNAME"].ToString();
            lblPlanId.Text = Session["SSPLANID"].ToString();
            lblLodgingMin.Text = Session["SSLODGINGMIN"].ToString();
            lblLodgingMax.Text = Session["SSLODGINGMAX"].ToString();
            lblPlanBasePrice.Text = Session["SSPLANBASEPRICE"].ToString();
            lblPlanDispPrice.Text = Session["SSPLANDISPPRICE"].ToString();
            lblPlanNormalPrice.Text = Session["SSPLANNORMALPRICE"].ToString();
            lblCheckInFrom.Text = Session["SSCHECKINFROM"].ToString();
            lblCheckInFrom.Text = Session["SSCHECKINFROM"].ToString();
            lblAreaId.Text = Session["SSAREAID"].ToString();

            // Removal runs only after every value has been copied, so it must stay below the
            // reads.
            Session.Remove("SSFACILITYNAME");
            Session.Remove("SSFACILITYID");
            Session.Remove("SSPLANNAME");
            Session.Remove("SSPLANID");
            Session.Remove("SSLODGINGMAX");
            Session.Remove("SSLODGINGMIN");
            Session.Remove("SSPLANBASEPRICE");
            Session.Remove("SSPLANDISPPRICE");
            Session.Remove("SSPLANNORMALPRICE");
            Session.Remove("SSCHECKINFROM");
            Session.Remove("SSAREAID");
        }

        /// <summary>
        /// 画面の設定を行う。
        /// </summary>
        private void SetScreenItems()
        {
            Plan plan = new Plan();
            // Only Rows[0] is used later, so the plan id must return at least one row; an empty
            // table makes the first row access throw.
            DataTable dtb = plan.GetDetail(int.Parse(lblPlanId.Text));

            // ギリギリ用のライブラリのからのイメージを表示する。
            imgGoToLoginFirst.ImageUrl = string.Format("/Hotel/{0:0000}/images/giri_title.gif", Utility.ToInt(lblFacilityId.Text));

            // バリュー計算
            double lodgingMin = double.Parse(lblLodgingMin.Text);
            // double.Parse throws FormatException if any session value was not numeric text.
            double lodgingMax = double.Parse(lblLodgingMax.Text);
            double dblPlanDispPrice = double.Parse(lblPlanDispPrice.Text);
            double dblPlanNormalPrice = double.Parse(lblPlanNormalPrice.Text);
            // Discount percent from the display price times the minimum guest count against the
            // normal price, truncated by the int cast: with 2 guests, 4000 and 10000,
            // 8000/10000*100 = 80 and the label shows 20; with 2, 5000 and 12000, 83.33 truncates
            // to 83 and it shows 17.
            lblPercent.Text = (100-(int)(((lodgingMin*dblPlanDispPrice)/dblPlanNormalPrice)*100)).ToString();

            // チェックインを計算
            lblCheckInDate.Text = DateTime.Parse(lblCheckInFrom.Text).ToString("yyyy年MM月dd日");

            // チェックイン時間を計算
            string checkInTimeFrom = Utility.ToStr(dtb.Rows[0]["S_CHECKIN_FROM"]);
            string checkInTimeTo = Utility.ToStr(dtb.Rows[0]["S_CHECKIN_TO"]);
            // One check-in time is shown when both ends match; otherwise a range such as
            // "15:00～18:00".
            if (checkInTimeFrom.Equals(checkInTimeTo)) {
                lblCheckInTime.Text = Utility.ToStr(dtb.Rows[0]["S_CHECKIN_FROM"]);
            }
            else {
                lblCheckInTime.Text = checkInTimeFrom + "～" + checkInTimeTo;
            }

            // チェックアウト時間を計算
            lblCheckOutTime.Text = Utility.ToStr(dtb.Rows[0]["S_CHECKOUT"]);

            // 宿泊人数を計算
            if (lodgingMin == lodgingMax) {
                // Same rule for guests: min 2 and max 2 shows "2", min 2 and max 4 shows "2～4".
                lblLodgingNum.Text = lodgingMin.ToString();
            }
            else {
                lblLodgingNum.Text = lodgingMin.ToString()+"～"+lodgingMax.ToString();
            }

            // 文字列の事前調整
            lblDetail.Text = Utility.ToStr(dtb.Rows[0]["S_PLAN_DETAIL"]);
            // The raw detail text is passed through Utility.ConvertBr before it lands in the
            // label's Text.
            lblDetail.Text = Utility.ConvertBr(lblDetail.Text);

            // プランタイプ・ルームを取得
            lblPlanTypeId.Text = Utility.ToStr(dtb.Rows[0]["N_PLAN_TYPE_ID"]);
            // These two ids do not arrive through session; they are kept here only so the reserve
            // handlers can pass them on as SSROOMID and SSPLANTYPEID.
            lblRoomId.Text = Utility.ToStr(dtb.Rows[0]["N_ROOM_ID"]);

            // 備考を取得
            lblAttention.Text = Utility.ToStr(dtb.Rows[0]["S_ATTENTION"]);
            // The remarks column goes through the same ConvertBr step as the detail text.
            lblAttention.Text = Utility.ConvertBr(lblAttention.Text);

            // プランの大きなイメージ画像をを先頭で設定する。
            img.ImageUrl = string.Format("/Hotel/{0:0000}/images/giri_detail_{1:00000}_{2:00}.jpg",
                                          Utility.ToInt(lblFacilityId.Text),
                                          Utility.ToInt(lblPlanId.Text),
                                          1);
        }

        #region Web Form Designer generated code

        /// <summary>
        /// InitializeComponent must run before base.OnInit so the Load and click handlers are
        /// attached before the page raises those events.
        /// </summary>
        override protected void OnInit(EventArgs e)
        {
            InitializeComponent();
            base.OnInit(e);
        }

        private void InitializeComponent()
        {
            imgGoToLoginFirst.Click += new System.Web.UI.ImageClickEventHandler(this.imgGoToLoginFirst_Click);
            lbkLinkFirst.Click += new System.EventHandler(this.lbkLinkFirst_Click);
            lbkLinkScond.Click += new System.EventHandler(this.lbkLinkScond_Click);
            lbkLinkThrid.Click += new System.EventHandler(this.lbkLinkThrid_Click);
            lbkLinkForth.Click += new System.EventHandler(this.lbkLinkForth_Click);
            lbkLinkFifth.Click += new System.EventHandler(this.lbkLinkFifth_Click);
            imgClose.Click += new System.Web.UI.ImageClickEventHandler(this.imgClose_Click);
            imgGoToLoginScond.Click += new System.Web.UI.ImageClickEventHandler(this.imgGoToLoginScond_Click);
            this.Load += new System.EventHandler(this.Page_Load);
        }
        #endregion

        /// <summary>
        /// Each link handler rebuilds the image URL from the labels and changes only the last
        /// number: facility 12, plan 345, picture 1 gives
        /// /Hotel/0012/images/giri_detail_00345_01.jpg.
        /// </summary>
        private void lbkLinkFirst_Click(object sender, System.EventArgs e)
        {
            img.ImageUrl = string.Format("/Hotel/{0:0000}/images/giri_detail_{1:00000}_{2:00}.jpg",
                                          Utility.ToInt(lblFacilityId.Text),
                                          Utility.ToInt(lblPlanId.Text),
                                          1);
        }

        /// <summary>
        /// Picture 2, for example /Hotel/0012/images/giri_detail_00345_02.jpg.
        /// </summary>
        private void lbkLinkScond_Click(object sender, System.EventArgs e)
        {
            img.ImageUrl = string.Format("/Hotel/{0:0000}/images/giri_detail_{1:00000}_{2:00}.jpg",
                                          Utility.ToInt(lblFacilityId.Text),
                                          Utility.ToInt(lblPlanId.Text),
                                          2);
        }

        /// <summary>
        /// Picture 3 of the plan's detail images.
        /// </summary>
        private void lbkLinkThrid_Click(object sender, System.EventArgs e)
        {
            img.ImageUrl = string.Format("/Hotel/{0:0000}/images/giri_detail_{1:00000}_{2:00}.jpg",
                                          Utility.ToInt(lblFacilityId.Text),
                                          Utility.ToInt(lblPlanId.Text),
                                          3);
        }

        /// <summary>
        /// Picture 4 of the plan's detail images.
        /// </summary>
        private void lbkLinkForth_Click(object sender, System.EventArgs e)
        {
            img.ImageUrl = string.Format("/Hotel/{0:0000}/images/giri_detail_{1:00000}_{2:00}.jpg",
                                          Utility.ToInt(lblFacilityId.Text),
                                          Utility.ToInt(lblPlanId.Text),
                                          4);
        }

        /// <summary>
        /// Picture 5, the last one any link offers.
        /// </summary>
        private void lbkLinkFifth_Click(object sender, System.EventArgs e)
        {
            img.ImageUrl = string.Format("/Hotel/{0:0000}/images/giri_detail_{1:00000}_{2:00}.jpg",
                                          Utility.ToInt(lblFacilityId.Text),
                                          Utility.ToInt(lblPlanId.Text),
                                          5);
        }

        private void imgGoToLoginFirst_Click(object sender, System.Web.UI.ImageClickEventArgs e)
        {
            // Puts the plan values back under the same keys SetSessionValues read, adds room id
            // and plan type id, and sets the "SSGIRIGIRIRESERVE" flag for whatever page handles
            // the opener's submit.
            Session.Add("SSGIRIGIRIRESERVE", "G");
            Session.Add("SSFACILITYNAME", lblFacilityName.Text);
            Session.Add("SSFACILITYID", lblFacilityId.Text);
            Session.Add("SSPLANNAME", lblPlanName.Text);
            Session.Add("SSPLANID", lblPlanId.Text);
            Session.Add("SSLODGINGMIN", lblLodgingMin.Text);
            Session.Add("SSLODGINGMAX", lblLodgingMax.Text);
            Session.Add("SSPLANBASEPRICE", lblPlanBasePrice.Text);
            Session.Add("SSPLANDISPPRICE", lblPlanDispPrice.Text);
            Session.Add("SSPLANNORMALPRICE", lblPlanNormalPrice.Text);
            Session.Add("SSCHECKINFROM", lblCheckInFrom.Text);
            Session.Add("SSROOMID", lblRoomId.Text);
            Session.Add("SSPLANTYPEID", lblPlanTypeId.Text);
            Session.Add("SSAREAID", lblAreaId.Text);

            // Writes script that submits the opener's form named srchRlst and then closes the
            // popup; it needs the opener window to still be open and to contain that form.
            string scriptStrSearcher = "";
            scriptStrSearcher += "<script language=javascript>";
            scriptStrSearcher += "window.opener.srchRlst.submit();";
            scriptStrSearcher += "window.close();";
            scriptStrSearcher += "</script>";
            Response.Write(scriptStrSearcher);
        }

        /// <summary>
        /// Writes the same session values and flag as the first reserve button.
        /// </summary>
        private void imgGoToLoginScond_Click(object sender, System.Web.UI.ImageClickEventArgs e)
        {
            Session.Add("SSGIRIGIRIRESERVE", "G");
            Session.Add("SSFACILITYNAME", lblFacilityName.Text);
            Session.Add("SSFACILITYID", lblFacilityId.Text);
            Session.Add("SSPLANNAME", lblPlanName.Text);
            Session.Add("SSPLANID", lblPlanId.Text);
            Session.Add("SSLODGINGMIN", lblLodgingMin.Text);
            Session.Add("SSLODGINGMAX", lblLodgingMax.Text);
            Session.Add("SSPLANBASEPRICE", lblPlanBasePrice.Text);
            Session.Add("SSPLANDISPPRICE", lblPlanDispPrice.Text);
            Session.Add("SSPLANNORMALPRICE", lblPlanNormalPrice.Text);
            Session.Add("SSCHECKINFROM", lblCheckInFrom.Text);
            Session.Add("SSROOMID", lblRoomId.Text);
            Session.Add("SSPLANTYPEID", lblPlanTypeId.Text);
            Session.Add("SSAREAID", lblAreaId.Text);

            // Differs from the first reserve button only in the script, which submits the opener's
            // first form instead of the form named srchRlst.
            string scriptStrSearcher = "";
            scriptStrSearcher += "<script language=javascript>";
            scriptStrSearcher += "window.opener.document.forms[0].submit();";
            scriptStrSearcher += "window.close();";
            scriptStrSearcher += "</script>";
            Response.Write(scriptStrSearcher);
        }

        /// <summary>
        /// Handles the Click event of the imgClose control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.Web.UI.ImageClickEventArgs"/> instance containing the event data.</param>
        private void imgClose_Click(object sender, System.Web.UI.ImageClickEventArgs e)
        {
            // Closes the popup without writing anything to session, so no reserve flag or plan
            // values are passed back.
            string scriptWindowClose = "";
            scriptWindowClose += "<script language=javascript>";
            scriptWindowClose += "window.close();";
            scriptWindowClose += "</script>";
            Response.Write(scriptWindowClose);
        }
    }
}
