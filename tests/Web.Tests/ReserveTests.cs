// The reservation flow, history, option change and cancel (Common/Reserve) through HTTP: a member
// signed in by the sign-in stand-in books hotel 8001's plan 80010 (1-2 persons) for two nights from
// Night (the second night's stock costs more), with a breakfast (no details) and a dinner (count, time and a required question).
using System;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace Web.Tests
{
    public class ReserveTests : IClassFixture<SiteHost>
    {
        /// <summary>
        /// Stock is seeded for Night and the night after, the two nights GuestPage books.
        /// </summary>
        static readonly DateTime Night = DateTime.Today.AddDays(9);   // in the weekly calendar's second week
        /// <summary>
        /// xUnit builds a new instance for each test but shares one SiteHost per class, so Gate and
        /// seeded let only the first constructor on a host insert the seed rows; a different host
        /// compares unequal and is seeded again.
        /// </summary>
        static readonly object Gate = new object();
        static SiteHost seeded;
        readonly SiteHost host;

        public ReserveTests(SiteHost host)
        {
            this.host = host;
            lock (Gate)
            {
                if (seeded == host) return;
                // Hotel 8001's address is the one the detail popup shows later.
                host.Insert("M_FACILITY", "N_FACILITY_ID,S_FACILITY_NAME,N_AREA_ID,N_SITE_CATEGORY,S_ADMIN_CATEGORY,S_ADDRESS,S_TEL,B_HOTEL_TAX,B_ONSEN_TAX,B_PUBLISH",
                    8001, "予約ホテル", 1, 1, "H", "東京都新宿区1-1", "03-1111-2222", "1", "0", true);
                host.Insert("T_PLAN", "N_PLAN_ID,N_FACILITY_ID,N_PLAN_CATEGORY_ID,S_PLAN_NAME,N_PLAN_TYPE_ID,N_ROOM_TYPE_ID,N_LODGING_MIN_NUMBER," +
                    "N_LODGING_MAX_NUMBER,N_NORMAL_PRICE,N_BASE_PRICE,N_DISP_PRICE,B_PUBLISH,N_ROOM_ID,S_CHECKIN_FROM,S_CHECKIN_TO,S_CHECKOUT,S_FREE_QUESTION1",
                    80010, 8001, 0, "予約ツイン", 1, 1, 1, 2, 20000, 12000, 13000, true, 1, "15:00", "22:00", "10:00", "ご要望は？");
                host.Insert("M_FACILITY", "N_FACILITY_ID,S_FACILITY_NAME,N_AREA_ID,N_SITE_CATEGORY,S_ADMIN_CATEGORY,B_PUBLISH", 8002, "予約旅館", 1, 1, "H", true);
                host.Insert("T_PLAN", "N_PLAN_ID,N_FACILITY_ID,N_PLAN_CATEGORY_ID,S_PLAN_NAME,N_PLAN_TYPE_ID,N_ROOM_TYPE_ID,N_LODGING_MIN_NUMBER," +
                    "N_LODGING_MAX_NUMBER,N_NORMAL_PRICE,N_BASE_PRICE,N_DISP_PRICE,B_PUBLISH,N_ROOM_ID,S_CHECKIN_FROM,S_CHECKIN_TO,S_CHECKOUT,S_FREE_QUESTION1",
                    80020, 8002, 0, "予約和室", 1, 1, 1, 2, 20000, 12000, 13000, true, 1, "15:00", "22:00", "10:00", "ご要望は？");   // a hotel without options
                // Each plan gets 2 nights by 1 and 2 persons, 9 rooms per row; night 0 costs
                // 12000/13000 and night 1 costs 15000/16300 (12000 + 3000, 13000 + 3300).
                foreach (var plan in new[] { 80010, 80020 })
                    for (var d = 0; d < 2; d++)
                        for (var n = 1; n <= 2; n++)
                            host.Insert("T_STOCK", "N_PLAN_ID,D_DATE,N_LODGING_NUM,N_STOCK,N_BASE_PRICE,N_DISP_PRICE", plan, Night.AddDays(d), n, 9, 12000 + d * 3000, 13000 + d * 3300);
                const string oc = "N_FACILITY_ID,S_OPTION_NAME,B_OPTION_TYPE,N_BASE_PRICE,N_DISP_PRICE,N_STOCK_NUM,B_SALE_STATE,B_PRERESERVE_FLAG," +
                    "S_PRICE_UNIT,S_COUNT_TYPE,B_TIME_FLAG,S_OPTION_TIME,N_USER_MIN_NUM,N_USER_MAX_NUM,S_SUB_QUESTION_TEXT,B_DISP_SUB_QUESTION";
                // Breakfast has no time and no sub-question; dinner, with stock 50, sets
                // B_TIME_FLAG and B_DISP_SUB_QUESTION to 1 and asks its allergy question.
                host.Insert("T_OPTION", oc, 8001, "朝食", "0", 1000, 1200, 0, "0", "1", "1名", "0", "0", "", 1, 2, "", "0");
                host.Insert("T_OPTION", oc, 8001, "夕食", "0", 3000, 3500, 50, "0", "0", "1名", "0", "1", "", 1, 2, "アレルギーは？", "1");
                // The dinner's generated id is read back so its times and answers can point at it.
                var dinner = Convert.ToInt32(host.Scalar("SELECT N_OPTION_ID FROM T_OPTION WHERE S_OPTION_NAME = '夕食'"));
                // Time id 2 is 19:00 and answer id 2 is あり, the values ToConfirmation picks and
                // the tests check.
                host.Insert("T_OPTION_TIME", "N_OPTION_ID,N_OPTION_TIME_ID,S_OPTION_TIME_TEXT,B_DISP_FLAG", dinner, 1, "18:00", "1");
                host.Insert("T_OPTION_TIME", "N_OPTION_ID,N_OPTION_TIME_ID,S_OPTION_TIME_TEXT,B_DISP_FLAG", dinner, 2, "19:00", "1");
                host.Insert("T_OPTION_SUB_QUESTION", "N_OPTION_ID,N_SUB_QUESTION_ID,S_SUB_QUESTION_TEXT,B_DISP_FLAG", dinner, 1, "なし", "1");
                host.Insert("T_OPTION_SUB_QUESTION", "N_OPTION_ID,N_SUB_QUESTION_ID,S_SUB_QUESTION_TEXT,B_DISP_FLAG", dinner, 2, "あり", "1");
                seeded = host;
            }
        }

        static string Form(params string[] kv)
        {
            // Takes key and value pairs in turn and URL-escapes both; with an odd count the last
            // key is dropped by the integer halving.
            return string.Join("&", Enumerable.Range(0, kv.Length / 2).Select(i => Uri.EscapeDataString(kv[2 * i]) + "=" + Uri.EscapeDataString(kv[2 * i + 1])));
        }

        static string SignIn(SiteHost.Client c, string member, string paraP, string paraO, string birthday = "1980/01/01")
        {
            // paraP and paraO go on the sign-in URL; with paraP R the tests below land on the
            // member's reservation history.
            return c.Post("/Common/Login/LoginReg.aspx?paraP=" + paraP + "&paraO=" + Uri.EscapeDataString(paraO),
                Form("MemberId", member, "LastName", "山田", "FirstName", member, "Birthday", birthday));
        }

        /// <summary>From the plan's night in the weekly calendar (Rsvlist) through the sign-in, the rooms page and the guest page.</summary>
        static string GuestPage(SiteHost.Client c, string member, string email, string planPage = "FID=8001&PID=80010", string planName = "予約ツイン")
        {
            c.Get("/Hotel/index.aspx");
            var plan = "/Common/Search/PlanDetail.aspx?" + planPage + "&CID=0&PSN=2";
            SearchForm.Post(c, plan, c.Get(plan), "img:imgbtReserve1");
            const string cal = "/Common/Calendar/Rsvlist.aspx";
            // Night is nine days out, so the calendar is moved on one week before its night is
            // clicked.
            var week = SearchForm.Post(c, cal, c.Get(cal), "lnk:lnkbtNext");
            // The day column is (Night - Today).Days % 7, so 9 % 7 = 2 picks lbtStock2 in the
            // plan's row.
            SearchForm.Post(c, cal, week, "lnk:" + SearchForm.After(week, planName, "lbtStock" + (Night - DateTime.Today).Days % 7));
            // The stock link leads to sign-in, so the member's form is posted to that Location.
            var page = c.Post(c.Location, Form("MemberId", member, "LastName", "山田", "FirstName", member, "Birthday", "1980/01/01"));
            Assert.Contains("宿泊内容の選択", page);
            // One room for two nights with one man and one woman, two persons in all, which
            // matches the plan's maximum and the two-person stock rows.
            page = SearchForm.Post(c, "/", page, "btn:btNext", "ddRoomNum", "1", "ddStayNum", "2", "ddMenNum", "1", "ddWomenNum", "1");
            // The guest page needs name, telephone in three parts, email, traffic and arrival
            // time; the rpQuestion answer fills the plan's free question.
            return SearchForm.Post(c, "/", page, "btn:btNext", "tbLastName", "山田", "tbFirstName", member, "tbTel1", "03", "tbTel2", "1234", "tbTel3", "5678",
                "tbEmail", email, "rblTraffic", "T", "ddCheckinTime", "18:00", "rpQuestion$ctl00$tbAnswer", "禁煙");
        }

        /// <summary>On through the option pages to the confirmation page.</summary>
        static string ToConfirmation(SiteHost.Client c, string member, bool answer = true)
        {
            var page = GuestPage(c, member, "taro@example.com");
            Assert.Contains("オプションの選択", page);
            // On the option page the first night's row ticks both entries, breakfast and dinner.
            page = SearchForm.Post(c, "/", page, "btn:btNext", "dlOptionFirst$ctl00$dlOptionSecond$ctl00$cbOptionNamePrice", "on",
                "dlOptionFirst$ctl00$dlOptionSecond$ctl01$cbOptionNamePrice", "on");
            Assert.Contains("オプションの詳細", page);
            // Only the dinner has details, so ctl00 here is the dinner: 2 servings, answer 2 (あり)
            // or none, and time 2 (19:00).
            return SearchForm.Post(c, "/", page, "btn:btNext", "dlOptionFirst$ctl00$dlOptionSecond$ctl00$ddUnitNum", "2",
                "dlOptionFirst$ctl00$dlOptionSecond$ctl00$rblNesQuestion", answer ? "2" : "", "dlOptionFirst$ctl00$dlOptionSecond$ctl00$ddOptionTime", "2");
        }

        static string Book(SiteHost.Client c, string member)
        {
            return Number(SearchForm.Post(c, "/", ToConfirmation(c, member), "btn:btNext"));
        }

        static string Number(string page)
        {
            // The number may sit inside tags after the 予約番号： label; only its digits are captured.
            var no = Regex.Match(page, "予約番号：\\s*(?:<[^>]*>)*\\s*(\\d+)").Groups[1].Value;
            // The whole page becomes the failure message when no number is found.
            Assert.True(no != "", page);
            return no;
        }

        int Stock()
        {
            // The lowest stock of plan 80010 drops by one per booking, from 9 to 8 on the first;
            // tests compare it with a value read right before, since other tests book the same
            // plan.
            return Convert.ToInt32(host.Scalar("SELECT MIN(N_STOCK) FROM T_STOCK WHERE N_PLAN_ID = 80010"));
        }

        object Scalar(string sql, string no)
        {
            // @no is replaced by the quoted number, which Number returns as digits only.
            return host.Scalar(sql.Replace("@no", "'" + no + "'"));
        }

        [Fact]
        public void AMemberBooksAPlanWithOptionsAndTheStockIsTaken()
        {
            var c = new SiteHost.Client(host);
            var before = Stock();
            var confirmation = ToConfirmation(c, "r-book");
            Assert.Contains("予約内容の確認", confirmation);
            Assert.Contains("合計", confirmation);
            var no = Number(SearchForm.Post(c, "/", confirmation, "btn:btNext"));
            Assert.Equal("r-book", Scalar("SELECT S_UNIQUE_ID FROM T_RESERVE WHERE S_RESERVE_NO = @no", no));
            // Two nights give two date rows.
            Assert.Equal(2L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM T_RESERVE_DATE WHERE S_RESERVE_NO = @no", no)));
            // Time 19:00 and count 2 are the choices made in ToConfirmation.
            Assert.Equal("19:00", Scalar("SELECT S_RESERVATION_TIME FROM T_RESERVE_OPTION o JOIN T_OPTION m ON m.N_OPTION_ID = o.N_OPTION_ID WHERE m.S_OPTION_NAME = '夕食' AND S_RESERVE_NO = @no", no));
            Assert.Equal(2, Convert.ToInt32(Scalar("SELECT N_RESERVE_NUM FROM T_RESERVE_OPTION o JOIN T_OPTION m ON m.N_OPTION_ID = o.N_OPTION_ID WHERE m.S_OPTION_NAME = '夕食' AND S_RESERVE_NO = @no", no)));
            Assert.Equal(before - 1, Stock());
        }

        [Fact]
        public void ANightWithoutOptionsGoesOnToTheConfirmation()
        {
            var c = new SiteHost.Client(host);
            // The member id holds a quote; hotel 8002 skips the option choice and shows its
            // no-options message instead.
            var page = GuestPage(c, "r-no'opt", "taro@example.com", "FID=8002&PID=80020", "予約和室");
            Assert.Contains("この日のオプションはありません", page);
            page = SearchForm.Post(c, "/", page, "btn:btNext");
            Assert.Contains("予約内容の確認", page);
            Assert.Contains("\\n名前:山田　r-no\\u0027opt\\n", page);   // the name's quote kept inside the confirm script's string
        }

        [Fact]
        public void TheHistoryListsTheReservationAndItsDetailPopup()
        {
            var c = new SiteHost.Client(host);
            var confirmation = ToConfirmation(c, "r-hist");
            Assert.Contains("アレルギーは？</span> あり", confirmation);   // the question and the answer chosen
            // The total is kept with its thousands commas, so it can be matched in the list and
            // the popup text as shown.
            var total = Regex.Match(confirmation, "lblTotalMoney\">([\\d,]+)<").Groups[1].Value;
            var no = Number(SearchForm.Post(c, "/", confirmation, "btn:btNext"));
            var list = SignIn(c, "r-hist", "R", "");
            Assert.Contains(no, list);
            // The total has no regex metacharacters, so it goes into the pattern unescaped.
            Assert.Matches("lblSum[^\"]*\">" + total + "<", list);       // the same total as confirmed, second night dearer
            Assert.Contains("予約ホテル", list);
            // The detail button is the one that follows this reservation number in the list.
            var clicked = SearchForm.Post(c, "/", list, "btn:" + SearchForm.After(list, no, "btnDetail"));
            Assert.Contains("ReservePopupShow.aspx", clicked);
            var popup = c.Get("/Common/Reserve/ReservePopupShow.aspx");
            Assert.Contains("予約ツイン", popup);
            Assert.Contains("東京都新宿区1-1", popup);
            Assert.Contains("アレルギーは？</span> あり", popup);
            Assert.Contains(total + " 円", popup);
        }

        [Fact]
        public void TheOptionsAreChangedThroughTheFourSteps()
        {
            var c = new SiteHost.Client(host);
            var no = Book(c, "r-opt");
            var list = SignIn(c, "r-opt", "R", "");
            // Opens the option change of this reservation from its row in the history.
            var page = SearchForm.Post(c, "/", list, "lnk:" + SearchForm.After(list, no, "lbUpOption"));
            Assert.Contains("オプション変更", page);
            // keep the first night's dinner, add the second night's dinner, drop breakfast
            page = SearchForm.Post(c, "/", page, "btn:btNext", "dlOptionFirst$ctl00$dlOptionSecond$ctl01$cbOptionNamePrice", "on",
                "dlOptionFirst$ctl01$dlOptionSecond$ctl01$cbOptionNamePrice", "on");
            Assert.Contains("オプション変更（詳細）", page);
            // On the details page only the two dinners appear, ctl00 under each night: the first
            // is answered 1 (なし), the second 2 (あり).
            page = SearchForm.Post(c, "/", page, "btn:btNext", "dlOptionFirst$ctl00$dlOptionSecond$ctl00$rblNesQuestion", "1",
                "dlOptionFirst$ctl01$dlOptionSecond$ctl00$rblNesQuestion", "2");
            Assert.Contains("オプション変更の確認", page);
            Assert.Contains("アレルギーは？</span> なし", page);
            Assert.Contains("アレルギーは？</span> あり", page);
            page = SearchForm.Post(c, "/", page, "btn:btNext");
            Assert.Contains("オプションを変更しました", page);
            // Breakfast is gone, and one dinner remains for each night.
            Assert.Equal(0L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM T_RESERVE_OPTION o JOIN T_OPTION m ON m.N_OPTION_ID = o.N_OPTION_ID WHERE m.S_OPTION_NAME = '朝食' AND S_RESERVE_NO = @no", no)));
            Assert.Equal(2L, Convert.ToInt64(Scalar("SELECT COUNT(*) FROM T_RESERVE_OPTION o JOIN T_OPTION m ON m.N_OPTION_ID = o.N_OPTION_ID WHERE m.S_OPTION_NAME = '夕食' AND S_RESERVE_NO = @no", no)));
        }

        [Fact]
        public void AnOptionChangeOffersTheBirthdayPresentOnlyForTheBirthdayOrTheDayBefore()
        {
            // hotel 8003 with a birthday present; a member born on the 1st of a month stays from the last day of the month before
            // (the day before the birthday) and from the last day of the birthday's month (a month after it)
            host.Insert("M_FACILITY", "N_FACILITY_ID,S_FACILITY_NAME,N_AREA_ID,N_SITE_CATEGORY,S_ADMIN_CATEGORY,B_PUBLISH", 8003, "誕生ホテル", 1, 1, "H", true);
            host.Insert("T_PLAN", "N_PLAN_ID,N_FACILITY_ID,N_PLAN_CATEGORY_ID,S_PLAN_NAME,N_PLAN_TYPE_ID,N_ROOM_TYPE_ID,N_LODGING_MIN_NUMBER," +
                "N_LODGING_MAX_NUMBER,N_NORMAL_PRICE,N_BASE_PRICE,N_DISP_PRICE,B_PUBLISH,N_ROOM_ID", 80030, 8003, 0, "誕生ツイン", 1, 1, 1, 2, 20000, 12000, 13000, true, 1);
            host.Insert("T_OPTION", "N_FACILITY_ID,S_OPTION_NAME,B_OPTION_TYPE,N_BASE_PRICE,N_DISP_PRICE,N_STOCK_NUM,B_SALE_STATE,B_PRERESERVE_FLAG,S_PRICE_UNIT,S_COUNT_TYPE,B_TIME_FLAG,N_USER_MIN_NUM,N_USER_MAX_NUM,B_DISP_SUB_QUESTION",
                8003, "誕生ケーキ", "1", 0, 0, 0, "0", "0", "1個", "0", "0", 1, 2, "0");
            // first is the first day of the month 40 days ahead and birthday the first of the
            // month after; today 10 March gives 1 May, with arrivals 30 April and 31 May.
            var first = new DateTime(DateTime.Today.AddDays(40).Year, DateTime.Today.AddDays(40).Month, 1);
            var birthday = first.AddMonths(1);
            var c = new SiteHost.Client(host);
            foreach (var arrival in new[] { birthday.AddDays(-1), birthday.AddMonths(1).AddDays(-1) })
            {
                // The number is the arrival as yyMMdd plus a fixed suffix, so the two arrivals get
                // two numbers.
                var no = arrival.ToString("yyMMdd") + "800300";
                // The reservation is inserted directly: one room, one night, one man and one
                // woman, state 0.
                host.Insert("T_RESERVE", "S_RESERVE_NO,N_FACILITY_ID,N_PLAN_ID,N_ROOM_ID,N_ROOM_NUM,N_STAY_NUM,N_MEN_NUM,N_WOMEN_NUM,B_CHILD_FLAG,S_CHECKIN_DATE,S_CHECKIN_TIME," +
                    "S_ACCESS_TYPE,S_UNIQUE_ID,S_LASTNAME,S_FIRSTNAME,S_TEL,S_EMAIL,S_RESERVE_STATE,S_CANCEL_PRICE,D_CANCELSTOP_DATE_TIME,D_ENTRY_DATE",
                    no, 8003, 80030, 1, 1, 1, 1, 1, "0", arrival.ToString("yyyy/MM/dd"), "18:00", "T", "r-bday", "山田", "r-bday", "03-1234-5678",
                    "taro@example.com", "0", "", arrival.AddDays(-1), DateTime.Now);
                host.Insert("T_RESERVE_DATE", "S_RESERVE_NO,S_RESERVE_DATE,N_PLAN_STOCK_BASE_PRICE,N_PLAN_STOCK_DISP_PRICE", no, arrival.ToString("yyyy/MM/dd"), 12000, 13000);
                // The member's birthday is thirty years earlier, on the same month and day.
                var list = SignIn(c, "r-bday", "R", "", birthday.AddYears(-30).ToString("yyyy/MM/dd"));
                var page = SearchForm.Post(c, "/", list, "lnk:" + SearchForm.After(list, no, "lbUpOption"));
                // The first option page is passed without ticking anything.
                page = SearchForm.Post(c, "/", page, "btn:btNext");
                Assert.Contains("オプション変更", page);
                // The cake must appear only for the arrival on the day before the birthday.
                Assert.Equal(arrival.AddDays(1) == birthday, page.Contains("誕生ケーキ"));
            }
        }

        [Fact]
        public void ACancelledReservationGivesItsStockBack()
        {
            var c = new SiteHost.Client(host);
            var before = Stock();
            var no = Book(c, "r-cancel");
            Assert.Equal(before - 1, Stock());
            var list = SignIn(c, "r-cancel", "R", "");
            var page = SearchForm.Post(c, "/", list, "lnk:" + SearchForm.After(list, no, "lbCancel"));
            Assert.Contains("予約の取消", page);
            page = SearchForm.Post(c, "/", page, "btn:btnCancel");
            Assert.Contains("取り消しました", page);
            // The state no longer reads 0 once the reservation is cancelled.
            Assert.NotEqual("0", Scalar("SELECT S_RESERVE_STATE FROM T_RESERVE WHERE S_RESERVE_NO = @no", no));
            // The room taken is put back, so the lowest stock equals the reading before booking.
            Assert.Equal(before, Stock());
        }

        [Fact]
        public void ADuplicateBookingAndAnEmptyRequiredItemGetTheMessages()
        {
            // each booking by a new visitor: the weekly calendar keeps its week in the session
            Book(new SiteHost.Client(host), "r-dup");
            // With one booking that day, the next confirmation warns that two a day is the limit
            // but still allows it; the second is then booked.
            Assert.Contains("同日、2件まで予約することは可能", ToConfirmation(new SiteHost.Client(host), "r-dup"));
            Book(new SiteHost.Client(host), "r-dup");
            var c = new SiteHost.Client(host);
            var third = ToConfirmation(c, "r-dup");
            // A third booking is refused on the confirmation and again when it is posted.
            Assert.Contains("3件は予約することはできません", third);
            Assert.Contains("ご予約を受け付けることができませんでした", SearchForm.Post(c, "/", third, "btn:btNext"));
            // An empty email brings the required-items message on the guest page.
            Assert.Contains("必須項目（氏名・電話番号・メールアドレス・交通手段）を入力してください", GuestPage(new SiteHost.Client(host), "r-empty", ""));
            // Leaving the dinner question unanswered brings the required-selection message.
            Assert.Contains("必須項目を選択してください", ToConfirmation(new SiteHost.Client(host), "r-empty", answer: false));
        }
    }
}
