/*
 * Shows an error message chosen by a query-string flag. The first key starting with ScrErr picks
 * the message, and an empty lookup result falls back to the default message.
 */
using System;
using System.Configuration;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

using Starts.Mitetor.Common;

namespace Starts.Mitetor.User.Common.Error
{
	/// <summary>
	/// エラー画面。クエリのフラグ ScrErrNNNNN のメッセージを Message/MsgCom.msg の [Error] から表示する。
	/// </summary>
	public class Error : System.Web.UI.Page
	{
		protected Label lblErrMsg;

		private void Page_Load(object sender, System.EventArgs e)
		{
			CommApi comm = new CommApi();
			comm.psFile = Server.MapPath(ConfigurationSettings.AppSettings["URL_ROOT"] + "Message/MsgCom.msg");
			comm.psSec = "Error";
			comm.psKey = "Msg_Error_Default";
			// Example: ?ScrErr30004= reads key Msg_ScrErr30004, and only the first matching key
			// counts. AllKeys can hold null for a value with no name, which the null check skips.
			foreach (string key in Request.QueryString.AllKeys)
			{
				if (key != null && key.StartsWith("ScrErr"))
				{
					comm.psKey = "Msg_" + key;
					if (comm.GetValFile().Length == 0)
						comm.psKey = "Msg_Error_Default";
					break;
				}
			}
			lblErrMsg.Text = comm.GetValFile();
		}

		override protected void OnInit(EventArgs e)
		{
			InitializeComponent();
			base.OnInit(e);
		}

		private void InitializeComponent()
		{
			this.Load += new System.EventHandler(this.Page_Load);
		}
	}
}
