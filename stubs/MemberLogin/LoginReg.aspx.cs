// Stand-in for the member sign-in service of the travel site (URL_LOGIN). Not the real service:
// it signs in whatever member is typed (id, names, birthday), sets the session keys the pages read
// (SSMEMBERID, SSMEMBERLNAME, SSMEMBERFNAME, SSMEMBERBIRTHDAY as DateTime) and hands on to the page
// that paraP names, by Server.Transfer so that the target sees this page as Context.Handler:
//   paraP=B  the member birthday page; paraP=G / paraP=N  the first reservation page, with the plan
//   from paraO (the comma list LimitSrchRslt / Rsvlist send); paraP=R  the reservation history.
// Served at /Common/Login/LoginReg.aspx (the site's path provider maps that folder here).
using System;
using System.Configuration;
using System.Web;
using System.Web.UI;

namespace Starts.Mitetor.User.Common.Login
{
	public class LoginReg : Page
	{
		public string LodgingMax, LodgingMin, PlanName, PlanId, PlanBasePrice, PlanDispPrice, PlanTypeId,
			CheckInFrom, RoomId, FacilityId, FacilityName, Flg;

		protected string ParaP { get { return Convert.ToString(Request.QueryString["paraP"]); } }

		override protected void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			if (Request.HttpMethod != "POST" || string.IsNullOrEmpty(Request.Form["MemberId"]))
				return;
			Session["SSMEMBERID"] = Request.Form["MemberId"];
			Session["SSMEMBERLNAME"] = Request.Form["LastName"];
			Session["SSMEMBERFNAME"] = Request.Form["FirstName"];
			Session["SSMEMBERBIRTHDAY"] = DateTime.Parse(Request.Form["Birthday"]);
			if (Session["SSHEADKIND"] == null) Session["SSHEADKIND"] = "H";

			string root = ConfigurationManager.AppSettings["URL_ROOT"];
			string[] o = (Request.QueryString["paraO"] ?? "").Split(',');
			switch (ParaP)
			{
				case "B":
					Server.Transfer(ConfigurationManager.AppSettings["URL_ROOT_HTL"] + "Birthday/BirthdayHappyInfo.aspx", false);
					break;
				case "G":   // name, fid, max, min, plan, planId, normal, base, disp, planType, area, checkIn, room, headKind
					Take(o, 0, 1, 2, 3, 4, 5, 7, 8, 9, 11, 12);
					Flg = "G";
					Server.Transfer(root + "Reserve/ReserveLodgRoomResv.aspx", false);
					break;
				case "N":   // name, fid, max, min, plan, planId, base, disp, planType, room, date, ...
					Take(o, 0, 1, 2, 3, 4, 5, 6, 7, 8, 10, 9);
					Flg = "N";
					Server.Transfer(root + "Reserve/ReserveLodgRoomResv.aspx", false);
					break;
				case "R":
					Server.Transfer(root + "Reserve/ReserveInfo.aspx", false);
					break;
				default:
					Response.Redirect(ConfigurationManager.AppSettings["URL_ROOT_HTL"] + "index.aspx");
					break;
			}
		}

		void Take(string[] o, int name, int fid, int max, int min, int plan, int planId, int basePrice, int disp, int planType, int checkIn, int room)
		{
			Func<int, string> at = i => i < o.Length ? o[i] : "";
			FacilityName = at(name); FacilityId = at(fid); LodgingMax = at(max); LodgingMin = at(min);
			PlanName = at(plan); PlanId = at(planId); PlanBasePrice = at(basePrice); PlanDispPrice = at(disp);
			PlanTypeId = at(planType); CheckInFrom = at(checkIn); RoomId = at(room);
		}
	}
}
