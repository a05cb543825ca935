// The search pages and the weekly booking calendar (Common/Search, Common/Calendar) through HTTP,
// over hotels, plans and stock of their own: prefecture 90 with area 901 (hotels 9001-9031) and
// area 902 (9032, 9033); each hotel has a 8800 plan (2 persons) and a limited plan (1-4 persons);
// stock around Night for 9001-9003 only, 9002 full on Night.
using System;
using System.Text.RegularExpressions;
using Xunit;

namespace Web.Tests
{
    /// <summary>
    /// The class fixture gives every test of the class the same SiteHost, so the rows the
    /// constructor enters are shared by all tests and must be entered only once.
    /// </summary>
    public class SearchTests : IClassFixture<SiteHost>
    {
        /// <summary>
        /// Forty days ahead keeps the searched night, and every stocked day from Night-1 to
        /// Night+13, in the future; NightText is the "yyyy/MM/dd" form that the ParaD and paraD
        /// query values take here.
        /// </summary>
        static readonly DateTime Night = DateTime.Today.AddDays(40);
        static readonly string NightText = Night.ToString("yyyy/MM/dd");
        /// <summary>
        /// Gate and seeded are static because xUnit builds a new instance of the class for each
        /// test, and these let the constructor seed a given host once.
        /// </summary>
        static readonly object Gate = new object();
        static SiteHost seeded;
        readonly SiteHost host;

        public SearchTests(SiteHost host)
        {
            this.host = host;
            lock (Gate)
            {
                // A later instance on the same host returns here, so the fixed ids (prefecture 90,
                // areas 901 and 902, hotels 9001-9033) are inserted once; checking and setting
                // seeded under the same lock keeps two instances from seeding together.
                if (seeded == host) return;
                host.Insert("M_PREFECTURE", "N_PREFECTURE_ID,S_PREFECTURE_NAME", 90, "検索県");
                host.Insert("M_AREA", "N_AREA_ID,N_PREFECTURE_ID,S_AREA_NAME", 901, 90, "検索北");
                host.Insert("M_AREA", "N_AREA_ID,N_PREFECTURE_ID,S_AREA_NAME", 902, 90, "検索南");
                host.Insert("M_ROOM_TYPE", "N_ROOM_TYPE_ID,N_ROOM_CLASS_ID,S_ROOM_TYPE_NAME", 91, 1, "検索ツイン");
                // Hotels 9001-9031 go to area 901 and 9032-9033 to area 902, so area 901 runs past
                // one page of 20 or of 30 rows.
                for (var f = 9001; f <= 9033; f++)
                {
                    host.Insert("M_FACILITY", "N_FACILITY_ID,S_FACILITY_NAME,N_AREA_ID,N_SITE_CATEGORY,S_ADMIN_CATEGORY,S_FACILITY_NOTE,S_ATTENTION,B_PUBLISH",
                        f, "検索ホテル" + f, f <= 9031 ? 901 : 902, 1, "H", "紹介" + f, "注意" + f, true);
                    // Plan ids come from the hotel id: hotel 9001 gets 90010 (category 0, exactly
                    // 2 persons, 8800) and 90011.
                    Plan(f * 10, f, 0, 2, 2, 8800);
                    // The limited plan takes 1-4 persons and its price falls as the hotel id
                    // rises: 9001 gives 12000 + 32*100 = 15200 and 9003 gives 15000, so 90031
                    // sorts ahead of 90011 by price.
                    Plan(f * 10 + 1, f, 5, 1, 4, 12000 + (9033 - f) * 100);
                }
                host.Insert("T_PLAN_WAGAMAMA", "N_PLAN_ID,S_WAGAMAMA_KEYWORD", 90011, "夜景の見えるお部屋");
                seeded = host;
            }
        }

        void Plan(int id, int facility, int category, int min, int max, int price)
        {
            // The shown price is price + 1000, and the entry date of yesterday puts each plan
            // among the new plans of the last two weeks.
            host.Insert("T_PLAN", "N_PLAN_ID,N_FACILITY_ID,N_PLAN_CATEGORY_ID,S_PLAN_NAME,N_PLAN_TYPE_ID,N_ROOM_TYPE_ID,N_PLAN_GRADE," +
                "N_LODGING_MIN_NUMBER,N_LODGING_MAX_NUMBER,N_NORMAL_PRICE,N_BASE_PRICE,N_DISP_PRICE,D_ENTRY_DATE,B_PUBLISH",
                id, facility, category, "検索プラン" + id, 1, 91, 0, min, max, price, price, price + 1000, DateTime.Today.AddDays(-1), true);
            // Only hotels 9001-9003 get stock rows; the others exist for listing and paging and
            // have no vacancy on any night.
            if (facility > 9003) return;
            // Stock covers Night-1 to Night+13 for each person count the plan allows, priced price
            // + n*100 and shown 1000 higher, e.g. 90011 for 2 persons: 15200 + 200 + 1000 = 16400.
            // Hotel 9002 has 0 rooms on Night itself, so both its plans are full then.
            for (var d = -1; d < 14; d++)
                for (var n = min; n <= max; n++)
                    host.Insert("T_STOCK", "N_PLAN_ID,D_DATE,N_LODGING_NUM,N_STOCK,N_BASE_PRICE,N_DISP_PRICE",
                        id, Night.AddDays(d), n, facility == 9002 && d == 0 ? 0 : 3, price + n * 100, price + n * 100 + 1000);
        }

        /// <summary>A client whose session has the hotel site kind, as after a hotel top page.</summary>
        SiteHost.Client Hotel()
        {
            // The first GET gives the client its session cookie and leaves the hotel top page in
            // c.Body, which the first Post of a test reads for its hidden fields.
            var c = new SiteHost.Client(host);
            c.Get("/Hotel/index.aspx");
            return c;
        }

        [Fact]
        public void AreaJumpListsTheAreasHotelsTwentyAPage()
        {
            var c = Hotel();
            // The event target is the area drop-down itself, so the post acts like its
            // auto-postback with the chosen value.
            var page = SearchForm.Post(c, "/Hotel/index.aspx", c.Body, "lnk:ucAreaJump$AreaDropDownList", "ucAreaJump$AreaDropDownList", "90100");
            // At twenty hotels a page the first page holds 9001-9020, so 9020 shows and 9021 does
            // not.
            Assert.Contains("検索ホテル9020<", page);
            Assert.DoesNotContain("検索ホテル9021<", page);
            // LinkNext's href is resolved against the page path, and its page holds the rest of
            // area 901, up to 9031.
            var next = c.Get(SearchForm.Link("/Hotel/index.aspx", page, "LinkNext"));
            Assert.Contains("検索ホテル9031<", next);
            Assert.DoesNotContain("検索ホテル9020<", next);
        }

        [Fact]
        public void DailySearchListsHotelsWithAVacancyAndRefusesAPastNight()
        {
            var c = Hotel();
            var page = c.Get("/Common/Search/DailySrchRslt.aspx?ParaD=" + NightText);
            // Only 9001 and 9003 have a room on Night: 9002's stock is 0 that night and later
            // hotels have no stock rows.
            Assert.Contains("検索ホテル9001", page);
            Assert.DoesNotContain("検索ホテル9002", page);
            // A fixed past date gets the page's refusal text instead of results.
            Assert.Contains("過去の日付は検索できません", c.Get("/Common/Search/DailySrchRslt.aspx?ParaD=2001/01/01"));
        }

        [Fact]
        public void ReserveOnADailyResultOpensTheWeekOfThatHotelFromThatNight()
        {
            var c = Hotel();
            var path = "/Common/Search/DailySrchRslt.aspx?ParaD=" + NightText;
            var page = c.Get(path);
            // After finds the name of the reserve image button in 9003's row, and "img:" posts its
            // .x/.y fields as an image click.
            var week = SearchForm.Post(c, path, page, "img:" + SearchForm.After(page, "検索ホテル9003", "ImgBtnReserve"));
            Assert.Contains("検索ホテル9003</span>の空室カレンダー", week);
            // Night's "MM/dd" heading shows the week begins on the searched night.
            Assert.Contains(Night.ToString("MM/dd") + "<br>", week);
        }

        [Fact]
        public void AllHotelsPageListsEveryHotelWithItsAreaIndex()
        {
            var page = Hotel().Get("/Common/Search/FacilitySrchRslt.aspx");
            Assert.Contains("検索県／検索北", page);
            Assert.Contains("FacilitySrchRslt.aspx?page=1", page);
        }

        [Fact]
        public void ResultPagesOpenedOnAFreshSessionShowTheDefaultSiteKind()
        {
            // Each path gets a new client that never opened the hotel top, so its session has no
            // site kind; the page must still answer 200.
            foreach (var path in new[] { "/Common/Search/DailySrchRslt.aspx?ParaD=" + NightText, "/Common/Search/FacilitySrchRslt.aspx", "/Common/Search/PlanSrchRslt.aspx",
                "/Common/Search/AreaSrchRslt.aspx" })
            {
                var c = new SiteHost.Client(host);
                c.Get(path);
                Assert.True(c.Status == System.Net.HttpStatusCode.OK, path);
            }
        }

        [Fact]
        public void PlanSearchFindsTheFreePlansOfTheNightSortedByPrice()
        {
            var c = Hotel();
            // Year and month are posted one at a time because each drop-down posts back on change,
            // and each post reads the page the previous one returned.
            var page = SearchForm.Post(c, "/Hotel/index.aspx", c.Body, "lnk:ucMenu$YearDropDownList", "ucMenu$YearDropDownList", Night.Year.ToString());
            page = SearchForm.Post(c, "/Hotel/index.aspx", page, "lnk:ucMenu$MonthDropDownList", "ucMenu$MonthDropDownList", Night.Month.ToString());
            // Three persons rules out every 8800 plan, which takes exactly 2, leaving the limited
            // plans of hotels with a room on Night.
            page = SearchForm.Post(c, "/Hotel/index.aspx", page, "btn:ucMenu$btnSearch", "ucMenu$DayDropDownList", Night.Day.ToString(), "ucMenu$NumDropDownList", "3名");
            Assert.Contains("検索プラン90011", page);
            Assert.DoesNotContain("検索プラン90010", page); // the 8800 plan takes 2 persons
            Assert.DoesNotContain("検索プラン90021", page); // full that night
            var byPrice = c.Get(SearchForm.Link("/Hotel/index.aspx", page, "LinkPriceSort"));
            // 90031 costs 15000 against 15200 for 90011, so after the price sort it comes first.
            Assert.True(byPrice.IndexOf("検索プラン90031") < byPrice.IndexOf("検索プラン90011"));
        }

        [Fact]
        public void DetailedSearchShowsTheMatchingHotelsAndRefusesAPastDate()
        {
            var c = Hotel();
            const string path = "/Common/Search/HotelSearch.aspx";
            var form = c.Get(path);
            // January 1 of the current year is past on any later day; when today is January 1 that
            // date is not past, so the check below is skipped.
            var past = SearchForm.Post(c, path, form, "img:btSearch_1", "drpdlYear", DateTime.Today.Year.ToString(), "drpdlMonth", "1", "drpdlDay", "1");
            if (DateTime.Today.DayOfYear > 1) Assert.Contains("過去の日付は指定できません", past);
            // The page builds the area checkbox name itself, so it is read from the form by the
            // checkbox's value 901.
            var area = Regex.Match(form, "name=\"([^\"]*)\" id=\"[^\"]*\" type=\"checkbox\" value=\"901\"").Groups[1].Value;
            SearchForm.Post(c, path, form, "img:btSearch_1", "drpdlYear", Night.Year.ToString(), "drpdlMonth", Night.Month.ToString(),
                "drpdlDay", Night.Day.ToString(), "drpdlLodgingNum", "3", area, "on");
            // A valid search answers with a redirect, read from Location because the client does
            // not follow redirects.
            Assert.Equal("/Common/Search/Search_Purple.aspx", c.Location);
            var result = c.Get(c.Location);
            Assert.Contains("検索ホテル9003", result);
            Assert.DoesNotContain("検索ホテル9002", result);
            // 9002 is full on Night and the 2-person plan 90010 cannot take 3 persons.
            Assert.DoesNotContain("検索プラン90010", result);
        }

        [Fact]
        public void DetailedSearchFromADayOfNextYearPreselectsThatYear()
        {
            var year = (DateTime.Today.Year + 1).ToString();
            var form = Hotel().Get("/Common/Search/HotelSearch.aspx?paraD=" + year + "/01/05");
            // A paraD in next year must be the selected option, so the year list has to reach into
            // next year.
            Assert.Contains("<option selected=\"selected\" value=\"" + year + "\">" + year + "<", form);
        }

        [Fact]
        public void HotelsOfAnAreaPageThirtyAtATime()
        {
            var c = new SiteHost.Client(host);
            var page = c.Get("/Common/Search/HotelSrchRslt.aspx?AREAID=901");
            // The area page answers directly, with no redirect, even on a fresh session.
            Assert.Null(c.Location);
            Assert.Contains("【検索北】", page);
            // 9031 is the 31st hotel of area 901, past a first page of thirty, and appears on
            // LinkNextD's page.
            Assert.DoesNotContain("検索ホテル9031<", page);
            Assert.Contains("検索ホテル9031<", c.Get(SearchForm.Link("/Common/Search/HotelSrchRslt.aspx", page, "LinkNextD")));
        }

        [Fact]
        public void RefineByPersonsAndPagingKeepTheConditions()
        {
            var c = new SiteHost.Client(host);
            const string path = "/Common/Search/Search_Purple.aspx";
            // NODATE searches without a night, so hotels without stock still list; LODGNUM=3 drops
            // the 2-person 8800 plans.
            var page = c.Get(path + "?ACT=NODATE&AREAID=901&LODGNUM=3");
            Assert.Contains("検索プラン90011", page);
            Assert.DoesNotContain("検索プラン90010", page);
            var next = c.Get(SearchForm.Link(path, page, "LinkNextD"));
            // The next page still shows 9016 of area 901 while its plan 90160 stays hidden, so the
            // area and person count travel with the paging link.
            Assert.Contains("検索ホテル9016", next);
            Assert.DoesNotContain("検索プラン90160", next);
        }

        [Fact]
        public void NewPlansOfTheLastTwoWeeksLinkToTheirDetail()
        {
            var page = new SiteHost.Client(host).Get("/Common/Search/Search_NewPlan.aspx");
            // Plan 90011 was entered yesterday, inside the two weeks; "&amp;" is how the link
            // appears encoded in the HTML.
            Assert.Contains("PlanDetail.aspx?PID=90011&amp;FID=9001", page);
        }

        [Fact]
        public void CategoryHotelsOfAnAreaPageWithTheirCategory()
        {
            var c = new SiteHost.Client(host);
            const string path = "/Common/Search/EachPlanAreaSrchRslt.aspx";
            // paraC=0 selects the category of the 8800 plans, which every hotel of area 901 has;
            // 9031 turns up on the next page.
            var page = c.Get(path + "?paraC=0&AREAID=901");
            Assert.Contains("/Hotel/9001/8800.aspx", page);
            Assert.Contains("/Hotel/9031/8800.aspx", c.Get(SearchForm.Link(path, page, "LinkNextD")));
        }

        [Fact]
        public void CategoryHotelsOfANightLeadToTheirWeek()
        {
            var c = new SiteHost.Client(host);
            var path = "/Common/Search/EachPlanDateSrchRslt.aspx?paraC=5&paraD=" + NightText;
            var page = c.Get(path);
            // Category 5 on Night excludes 9002, whose limited plan has 0 rooms that night.
            Assert.DoesNotContain("検索ホテル9002", page);
            // The grade link in 9003's row is a __doPostBack link, so After reads its target from
            // the script call and "lnk:" posts it as __EVENTTARGET; the answer redirects to the
            // week.
            SearchForm.Post(c, path, page, "lnk:" + SearchForm.After(page, "検索ホテル9003", "lnkbtGrade"));
            Assert.Contains("検索プラン90031", c.Get(c.Location));
            // Night+30 is past the last stocked day, Night+13, so the page shows its no-result
            // text.
            Assert.Contains("申し訳ございませんが", c.Get("/Common/Search/EachPlanDateSrchRslt.aspx?paraC=5&paraD=" + Night.AddDays(30).ToString("yyyy/MM/dd")));
        }

        [Fact]
        public void PlanDetailShowsThePlanAndOpensItsWeek()
        {
            var c = Hotel();
            const string path = "/Common/Search/PlanDetail.aspx?FID=9001&PID=90011&CID=5&PSN=2";
            var page = c.Get(path);
            Assert.Contains("検索プラン90011", page);
            // This text comes from the T_PLAN_WAGAMAMA row entered for plan 90011.
            Assert.Contains("夜景の見えるお部屋", page);
            // The reserve image posts back and redirects to that plan's week, which lists 90011
            // but not the hotel's other plan.
            SearchForm.Post(c, path, page, "img:imgbtReserve1");
            var week = c.Get(c.Location);
            Assert.Contains("検索プラン90011", week);
            Assert.DoesNotContain("検索プラン90010", week);
        }

        [Fact]
        public void PlanDetailWithoutItsIdsGoesToTheErrorPage()
        {
            foreach (var path in new[] { "/Common/Search/PlanDetail.aspx", "/Common/Search/PlanDetail_pre.aspx" })
            {
                var c = new SiteHost.Client(host);
                c.Get(path);
                // Without FID and PID both pages must redirect; Contains lets the Location carry a
                // host or query around the error path.
                Assert.True(c.Location != null && c.Location.Contains("/Common/Error/Error.aspx"), path);
            }
        }

        [Fact]
        public void TheHotelLinkOfTheResultsThePlanAndTheWeekOpensTheHotelPage()
        {
            var c = Hotel();
            // The same link to the hotel is checked from the results, the plan detail and the week
            // reached from it.
            OpensHotel9001(c, c.Get("/Common/Search/Search_Purple.aspx?ACT=NODATE&AREAID=901&LODGNUM=3"));
            const string path = "/Common/Search/PlanDetail.aspx?FID=9001&PID=90011&CID=5&PSN=2";
            var page = c.Get(path);
            OpensHotel9001(c, page);
            SearchForm.Post(c, path, page, "img:imgbtReserve1");
            OpensHotel9001(c, c.Get(c.Location));
        }

        /// <summary>Follows the page's link to hotel 9001's folder (/Hotel/9001 or /Hotel/9001/) as a browser does.</summary>
        void OpensHotel9001(SiteHost.Client c, string page)
        {
            // The pattern accepts the folder with or without its trailing slash.
            var href = Regex.Match(page, "href=\"(/Hotel/9001/?)\"").Groups[1].Value;
            Assert.NotEqual("", href);
            c.Get(href);
            // A redirect must point at the slashed folder, which is then fetched; with no redirect
            // the first GET already gave the page.
            if (c.Location != null)
            {
                Assert.Equal("http://127.0.0.1:" + host.Port + "/Hotel/9001/", c.Location);   // the folder, on the port the browser used
                c.Get("/Hotel/9001/");
            }
            Assert.Equal(System.Net.HttpStatusCode.OK, c.Status);
            Assert.Contains("検索ホテル9001(ホテルTOP)", c.Body);
            Assert.Contains("検索プラン90011", c.Body);
        }

        [Fact]
        public void WeekChangesPersonsAndWeeksAndAPriceStartsTheBooking()
        {
            var c = Hotel();
            var path = "/Common/Search/EachPlanDateSrchRslt.aspx?paraC=5&paraD=" + NightText;
            var page = c.Get(path);
            // Posting 9001's grade link leads the session to that hotel's week, so the plain
            // calendar path below shows it.
            SearchForm.Post(c, path, page, "lnk:" + SearchForm.After(page, "検索ホテル9001", "lnkbtGrade"));
            const string cal = "/Common/Calendar/Rsvlist.aspx";
            // Rsvlist.aspx gets no query here; what it shows comes from the session.
            var week = c.Get(cal);
            Assert.Contains(">16400円<", week); // 2 persons on the limited plan of 9001 (shown price)
            var three = SearchForm.Post(c, cal, week, "lnk:lnkbtNumber3");
            // Three persons on the same plan and night: 15200 + 300 + 1000 = 16500.
            Assert.Contains(">16500円<", three);
            var next = SearchForm.Post(c, cal, three, "lnk:lnkbtNext");
            // The next-week link moves the first column to Night+7, still inside the stocked days.
            Assert.Contains(Night.AddDays(7).ToString("MM/dd") + "<br>", next);
            // lbtStock0 is the first control after 90011's name that ends in that id; the client
            // never logged in, and the post redirects to the login page.
            SearchForm.Post(c, cal, next, "lnk:" + SearchForm.After(next, "検索プラン90011", "lbtStock0"));
            Assert.StartsWith("/Common/Login/LoginReg.aspx?paraP=N&paraO=", c.Location);
            // paraO is escaped, so it is decoded before looking for the plan id between commas.
            Assert.Contains(",90011,", Uri.UnescapeDataString(c.Location));
        }
    }
}
