// The web site's top pages, hotel pages, shared controls and sign-in stand-in, through nginx.
using System;
using System.Text.RegularExpressions;
using Xunit;

namespace Web.Tests
{
    /// <summary>
    /// IClassFixture makes xUnit build one SiteHost and share it across every test in this class,
    /// so database rows and site state written by one test remain visible to the others.
    /// </summary>
    public class WebBaseTests : IClassFixture<SiteHost>
    {
        readonly SiteHost host;
        public WebBaseTests(SiteHost host) { this.host = host; }

        /// <summary>
        /// Each call starts a separate visitor. A test that reuses one client expects later
        /// requests to see what earlier ones left behind, and calls this again when it needs a
        /// visitor with no history.
        /// </summary>
        SiteHost.Client NewClient() { return new SiteHost.Client(host); }

        [Fact]
        public void HotelTopPage_ShowsAreaMenuPlanTypesCalendarsAndRankingFromTheDatabase()
        {
            var body = NewClient().Get("/Hotel/index.aspx");
            Assert.Contains("<option value=\"13\">東京都(2)</option>", body);      // facilities with an 8800 plan
            Assert.Contains("<option value=\"100\">┣新宿(1)</option>", body);
            Assert.Contains("<option value=\"200\">┗銀座(1)</option>", body);
            Assert.Contains(">朝食付</option>", body);
            Assert.Contains("Search/DailySrchRslt.aspx?paraD=", body);
            Assert.Contains("Search/Search_Purple.aspx?paraD=", body);
            // Singleline lets the lazy match run from "ranking" to the first closing ol across
            // lines. The newlines are then removed because Matches uses no Singleline, so its dot
            // would stop at a line break. The assertion requires ホテル西新宿 to come before ホテル新宿 in
            // that list.
            Assert.Matches("ホテル西新宿.*ホテル新宿", Regex.Match(body, "ranking.*?</ol>", RegexOptions.Singleline).Value.Replace("\n", ""));
            Assert.DoesNotContain("箱根の湯", body);                                // an onsen, not in the hotel ranking
        }

        [Fact]
        public void FacilityTopPage_ShowsItsPlansByPersonsAndLogsTheView()
        {
            // The count is taken before the request and compared with "greater than" rather than
            // an exact number, because other tests in the shared fixture also open facility 12.
            var before = Convert.ToInt32(host.Scalar("SELECT COUNT(*) FROM T_FACILITY_VIEW_LOG WHERE N_FACILITY_ID = 12"));
            var c = NewClient();
            var body = c.Get("/Hotel/0012/index.aspx");
            Assert.Equal(System.Net.HttpStatusCode.OK, c.Status);
            Assert.Contains("ホテル新宿(ホテルTOP)", body);
            Assert.Contains("新宿駅から徒歩5分", body);
            // Ampersands appear as &amp; because they sit inside an HTML href. PSN carries the
            // person count: 1 for the solo plan, 2 for the twin plan.
            Assert.Contains("PID=102&amp;FID=0012&amp;CID=5&amp;PSN=1\">限定ひとり旅", body);
            Assert.Contains("PID=101&amp;FID=0012&amp;CID=5&amp;PSN=2\">限定ツインプラン", body);
            Assert.Contains("href=\"/Hotel/0012/girls.aspx\">ガールズプラン", body);  // premium block of category 4
            Assert.DoesNotContain("/Hotel/0012/single.aspx\"", body);               // no single plan
            Assert.True(Convert.ToInt32(host.Scalar("SELECT COUNT(*) FROM T_FACILITY_VIEW_LOG WHERE N_FACILITY_ID = 12")) > before);

            // With LODGNUM=2 only two-person plans remain, so the solo plan must disappear from
            // the same client's page.
            body = c.Get("/Hotel/0012/index.aspx?ACT=ACT&LODGNUM=2");
            Assert.Contains("限定ツインプラン", body);
            Assert.DoesNotContain("限定ひとり旅", body);
        }

        [Fact]
        public void FacilityTopPage_WithoutFilters_ForgetsTheEarlierPlanType()
        {
            var c = NewClient();
            // PLANTYPEID=1 filters the solo plan out. The plain request that follows, with no ACT,
            // must clear that filter, so the later LODGNUM=1 search shows the solo plan again.
            Assert.DoesNotContain("限定ひとり旅", c.Get("/Hotel/0012/index.aspx?ACT=ACT&PLANTYPEID=1"));
            c.Get("/Hotel/0012/index.aspx");
            Assert.Contains("限定ひとり旅", c.Get("/Hotel/0012/index.aspx?ACT=ACT&LODGNUM=1"));
        }

        [Fact]
        public void SpecialPlanPages_ShowThePublishedPlan_PreviewShowsUnpublished_NoneGoesToError()
        {
            var c = NewClient();
            var body = c.Get("/Hotel/0012/girls.aspx");
            Assert.Contains("ガールズステイ", body);
            Assert.Contains("女子会におすすめ", body);
            Assert.Contains("7800円", body);
            // No published 8800 plan exists for this hotel, so the page answers with a redirect
            // whose target is read from Location. The _pre page with FID still shows the
            // unpublished plan.
            c.Get("/Hotel/0012/8800.aspx");
            Assert.Contains("/Common/Error/Error.aspx?ScrErr30002=", c.Location);
            body = c.Get("/Hotel/0012/8800_pre.aspx?FID=12");
            Assert.Contains("8800円ステイ", body);
        }

        [Fact]
        public void SpecialPlanPage_ReserveAfterAnotherHotelsPage_BooksItsOwnHotel()
        {
            var c = NewClient();
            var page = c.Get("/Hotel/0012/girls.aspx");
            c.Get("/Hotel/0013/index.aspx");                     // another hotel opened in a second tab
            // The form posted is the girls page fetched before hotel 0013 was opened. The
            // reservation list must therefore follow the posted page's hotel, not the hotel viewed
            // last.
            SearchForm.Post(c, "/Hotel/0012/girls.aspx", page, "img:imgbtReserve1");
            Assert.Contains("/Common/Calendar/Rsvlist.aspx", c.Location);
            Assert.Contains("ガールズステイ", c.Get("/Common/Calendar/Rsvlist.aspx"));
        }

        [Fact]
        public void PreviewFromTheTemplateFolder_ShowsTheMenuBarOfItsHotel()
        {
            var c = NewClient();
            // The _0000 folder holds no hotel of its own. The hotel comes from FID=12, so the menu
            // bar must link to /Hotel/0012.
            var body = c.Get("/Hotel/_0000/girls_pre.aspx?FID=12");
            Assert.Equal(System.Net.HttpStatusCode.OK, c.Status);
            Assert.Contains("href=\"/Hotel/0012/index.aspx\"", body);
        }

        [Fact]
        public void ReservationCalendarOpenedAtADate_PagesOnThreeMonthsAtATime()
        {
            var c = NewClient();
            var page = c.Get("/Hotel/0012/girls.aspx");
            SearchForm.Post(c, "/Hotel/0012/girls.aspx", page, "img:imgbtReserve1");
            const string path = "/Common/Calendar/Rsvlist.aspx?paraF=2030/01/01";
            page = c.Get(path);
            // Starting at 2030/01/01, the first page covers January to March. One Next gives April
            // to June, and the second gives July to September, so 2030年7月 must appear.
            for (var i = 0; i < 2; i++) page = SearchForm.Post(c, path, page, "lnk:ucOZPlanCal$NextLnk");
            Assert.Contains(">2030年7月<", page);
        }

        [Fact]
        public void DataAndFacilityPages_ShowTheHotel()
        {
            var c = NewClient();
            Assert.Contains("ホテル新宿 ホテル情報", c.Get("/Hotel/0012/data.aspx"));
            // Body holds the response of the most recent request, here the data page.
            Assert.Contains("/Hotel/0012/images/0012_name.gif", c.Body);
            var body = c.Get("/Hotel/0012/facility.aspx");
            Assert.Contains("スカイレストラン", body);
        }

        [Fact]
        public void UnknownFacility_GoesToTheErrorPage()
        {
            var c = NewClient();
            foreach (var page in new[] { "/Hotel/0099/index.aspx", "/Hotel/0099/data.aspx" })
            {
                c.Get(page);
                Assert.Equal(System.Net.HttpStatusCode.Found, c.Status);
                Assert.Contains("/Common/Error/Error.aspx?ScrErr", c.Location);
                // Location may be absolute or relative. Resolving it against a placeholder base
                // and taking PathAndQuery yields a path for Get either way.
                c.Get(new Uri(new Uri("http://h"), c.Location).PathAndQuery);   // the page the browser is sent to
                Assert.Contains("ご指定の施設・プランは見つかりませんでした。", c.Body);
            }
        }

        [Fact]
        public void AffiliateLanding_SetsTheSiteKind()
        {
            var c = NewClient();
            // A fresh visitor to the onsen top must not get the hotel title.
            c.Get("/Onsen/index.aspx");                          // a fresh visitor of the onsen top
            Assert.DoesNotContain("class=\"title\">ホテル<", c.Body);
            c = NewClient();
            c.Get("/Hotel/affiliate/ocn/index.aspx");            // landing from a partner: site kind H
            Assert.Equal(System.Net.HttpStatusCode.OK, c.Status);
            // The same error page succeeds after the partner landing, but a brand-new client below
            // is redirected. This shows the landing is what supplied the site kind.
            c.Get("/Common/Error/Error.aspx");                   // the error header needs a site kind
            Assert.Equal(System.Net.HttpStatusCode.OK, c.Status);
            var fresh = NewClient();
            fresh.Get("/Common/Error/Error.aspx");
            Assert.Equal(System.Net.HttpStatusCode.Found, fresh.Status);
        }

        [Fact]
        public void ResortMenu_AfterASearchInFebruary_OffersOnlyFebruarysDays()
        {
            var c = NewClient();
            var page = c.Get("/Resort/index.aspx");
            // The search is for 10 February. The day list read back afterwards must stop at
            // February's length: 28 is offered and 30 is not. Day 29 is left unchecked.
            SearchForm.Post(c, "/Resort/index.aspx", page, "btn:ucMenu$btnSearch", "ucMenu$MonthDropDownList", "2", "ucMenu$DayDropDownList", "10");
            var days = Regex.Match(c.Get("/Resort/index.aspx"), "DayDropDownList\"[^>]*>(.*?)</select>", RegexOptions.Singleline).Value;
            Assert.Contains("value=\"28\"", days);
            Assert.DoesNotContain("value=\"30\"", days);
        }

        [Fact]
        public void OnsenMenu_ASearchWithoutPriceAfterAPriceRange_HasNoPriceCap()
        {
            var c = NewClient();
            var page = c.Get("/Onsen/index.aspx");
            Assert.Contains("5000円～10000円", SearchForm.Post(c, "/Onsen/index.aspx", page, "btn:ucMenu$btnSearch", "ucMenu$PriceDropDownList", "5000～10000"));
            page = c.Get("/Onsen/index.aspx");
            // "-1" selects no price. After the earlier 5000～10000 search, the result must carry no
            // 10000円 cap at all.
            Assert.DoesNotContain("10000円", SearchForm.Post(c, "/Onsen/index.aspx", page, "btn:ucMenu$btnSearch", "ucMenu$PriceDropDownList", "-1"));
        }

        [Fact]
        public void SignInStandIn_SignsTheMemberIn_TopShowsBirthdayBanner()
        {
            var c = NewClient();
            // Ten days ahead, thirty years back, so the banner's countdown to the next birthday is
            // 10.
            var birthday = DateTime.Today.AddDays(10).AddYears(-30);
            // The names are percent-encoded because they go into a form body. The birthday is
            // written as yyyy/MM/dd, and a successful sign-in answers with a redirect.
            c.Post("/Common/Login/LoginReg.aspx?paraP=X", "MemberId=M001&LastName=" + Uri.EscapeDataString("山田") +
                "&FirstName=" + Uri.EscapeDataString("花子") + "&Birthday=" + birthday.ToString("yyyy/MM/dd"));
            Assert.Equal(System.Net.HttpStatusCode.Found, c.Status);
            var body = c.Get("/Hotel/index.aspx");
            Assert.Contains("山田 花子", body);
            Assert.Matches("お誕生日まであと<span[^>]*>10</span>日", body);
            // The member tools only appear once the sign-in above has taken effect for this
            // client.
            Assert.Contains("予約確認", body);                   // member tools shown
        }
    }
}
