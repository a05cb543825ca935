// The last-minute (GiriGiri) search: LimitSrch → LimitSrchRslt → LimitPopupShow, through nginx.
using System;
using System.Text.RegularExpressions;
using Xunit;

namespace Web.Tests
{
    public class GiriGiriTests : IClassFixture<SiteHost>
    {
        readonly SiteHost host;
        public GiriGiriTests(SiteHost host) { this.host = host; }

        [Fact]
        public void SearchByPersons_ReturnsThePlansWithRoomsForThem_AndOpensThePopupOfOne()
        {
            // Plan 1310 at facility 12 takes one or two persons at a displayed 10000 against a
            // normal 20000.
            host.Insert("T_PLAN", "N_PLAN_ID,N_FACILITY_ID,N_PLAN_CATEGORY_ID,S_PLAN_NAME,N_PLAN_TYPE_ID,N_ROOM_TYPE_ID,N_LODGING_MIN_NUMBER,N_LODGING_MAX_NUMBER,N_NORMAL_PRICE,N_BASE_PRICE,N_DISP_PRICE,N_LIQUIDATION_DATE,S_LIQUIDATION_TIME,B_PUBLISH",
                1310, 12, 5, "直前ツイン", 1, 1, 1, 2, 20000, 9000, 10000, 0, "2359", true);
            var day = DateTime.Today.AddDays(1);
            const string sc = "N_PLAN_ID,D_DATE,N_LODGING_NUM,N_STOCK,N_BASE_PRICE,N_DISP_PRICE";
            // Tomorrow has three rooms for one person and none for two, so the search below lists
            // the plan for one person only.
            host.Insert("T_STOCK", sc, 1310, day, 1, 3, 9000, 10000);
            host.Insert("T_STOCK", sc, 1310, day, 2, 0, 8000, 9000);     // full for two

            var c = new SiteHost.Client(host);
            var body = c.Get("/Hotel/GiriGiri/LimitSrch.aspx");
            Assert.Contains("直前ツイン 通常", body);                      // the lead plan
            Assert.Contains("1名○", body);                                // a free room for one tomorrow
            // The date is written yyyy/MM/dd and escaped, %2C is the comma of -1,-1, and the .x/.y
            // pair stands for a click on the search image.
            var form = "ddCheckInDate=" + Uri.EscapeDataString(day.ToString("yyyy/MM/dd")) + "&ddPrice=-1%2C-1&imgSearch.x=1&imgSearch.y=1&cbFacilityAll=on";
            var two = c.Post(MailTests.Action(body, "/Hotel/GiriGiri/"), MailTests.Form(body, form + "&ddLodgingNum=2"));
            Assert.DoesNotContain("直前ツイン", two);
            // The search page is fetched again so the second post carries a new view state.
            body = c.Get("/Hotel/GiriGiri/LimitSrch.aspx");
            var one = c.Post(MailTests.Action(body, "/Hotel/GiriGiri/"), MailTests.Form(body, form + "&ddLodgingNum=1"));
            Assert.Contains("直前ツイン", one);
            // The plan name link's postback target is read from its HTML-encoded __doPostBack
            // call, where &#39; is the opening quote.
            var target = Regex.Match(one, "__doPostBack\\(&#39;([^&]*lkbRsltPlanName)").Groups[1].Value;
            var opened = c.Post(MailTests.Action(one, "/Hotel/GiriGiri/"), MailTests.Form(one, "__EVENTTARGET=" + Uri.EscapeDataString(target) + "&__EVENTARGUMENT="));
            Assert.Contains("window.open('/Hotel/GiriGiri/LimitPopupShow.aspx'", opened);
            // Posting the link answers with a window.open script; the popup itself is then fetched
            // with the same client.
            var popup = c.Get("/Hotel/GiriGiri/LimitPopupShow.aspx");
            Assert.Contains("直前ツイン", popup);
            Assert.Contains("50", popup);                                   // 20000 → 10000
        }
    }
}
