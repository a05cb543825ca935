// Vacancy-notification mails (MailInfo → MailReg → MailRegConf → MailRegComp, the member's list) and the
// post-stay questionnaire (WelComeMailInfo → WelComeMailComp), through nginx.
using System;
using System.Net;
using System.Text.RegularExpressions;
using Xunit;

namespace Web.Tests
{
    public class MailTests : IClassFixture<SiteHost>
    {
        readonly SiteHost host;
        public MailTests(SiteHost host) { this.host = host; }

        /// <summary>
        /// Copies the page's __VIEWSTATE hidden value, URL-escaped, in front of the fields; the
        /// fields must arrive already URL-encoded, and a page without view state yields an empty
        /// value.
        /// </summary>
        internal static string Form(string body, string fields)
        {
            var vs = Regex.Match(body, "id=\"__VIEWSTATE\" value=\"([^\"]*)\"").Groups[1].Value;
            return "__VIEWSTATE=" + Uri.EscapeDataString(vs) + "&" + fields;
        }

        /// <summary>
        /// Reads the form's action attribute and HTML-decodes it so &amp;amp; becomes &amp;; an
        /// absolute path is kept, and a relative one is appended to dir, which must end with a
        /// slash.
        /// </summary>
        internal static string Action(string body, string dir)
        {
            var a = WebUtility.HtmlDecode(Regex.Match(body, "action=\"([^\"]*)\"").Groups[1].Value);
            return a.StartsWith("/") ? a : dir + a;
        }

        [Fact]
        public void MemberRegistersPcAndMobileMail_AndSeesItInTheList()
        {
            // Directory used to resolve the mail pages' relative form actions.
            const string D = "/Common/Mail/";
            var day = DateTime.Today.AddDays(3).ToString("yyyy/MM/dd");
            host.Insert("T_PLAN", "N_PLAN_ID,N_FACILITY_ID,N_PLAN_CATEGORY_ID,S_PLAN_NAME,N_PLAN_TYPE_ID,N_ROOM_TYPE_ID,N_LODGING_MIN_NUMBER,N_LODGING_MAX_NUMBER,N_NORMAL_PRICE,N_BASE_PRICE,N_DISP_PRICE,B_PUBLISH",
                1110, 12, 5, "お知らせ待ちプラン", 1, 1, 1, 2, 20000, 9000, 10000, true);
            var c = new SiteHost.Client(host);
            // Signing in first makes MailReg show the member's name, which is checked below.
            c.Post("/Common/Login/LoginReg.aspx", "MemberId=mail1&LastName=" + Uri.EscapeDataString("山田") + "&FirstName=" + Uri.EscapeDataString("花子") + "&Birthday=1980/01/01");
            // The query names facility 12, plan 1110, category 5, a date three days ahead and two
            // persons.
            var body = c.Get("/Common/Mail/MailInfo.aspx?FID=12&PID=1110&CID=5&DATE=" + day + "&NUM=2");
            Assert.Contains("お知らせ待ちプラン", body);
            // The calendar post's answer is not kept, so the next post still goes from the
            // MailInfo page and its view state.
            Assert.Contains("ホテル新宿</span>の空室カレンダー", c.Post(Action(body, D), Form(body, "btnCalendar=x")));
            body = c.Post(Action(body, "/Common/Mail/"), Form(body, "btnMailReg=x"));
            Assert.Contains("山田 花子", body);
            // Both addresses are ticked and given, %40 being an escaped @; the confirm page echoes
            // them back.
            body = c.Post(Action(body, D), Form(body, "chkMailAddress=on&txtMailAddress=pc%40example.com&chkMobileMailAddress=on&txtMobileMailAddress=m%40example.com&btnConf=x"));
            Assert.Contains("m@example.com", body);
            // The confirm page's own checkboxes are ticked, and vCancel is the button that
            // completes the registration.
            body = c.Post(Action(body, D), Form(body, "chkmailaddresschk=on&chkMobilemailaddresschk=on&vCancel=x"));
            Assert.Contains("登録が完了しました", body);
            // The PC address is stored with target U; the mobile one is only checked to exist.
            Assert.Equal(1, Convert.ToInt32(host.Scalar("SELECT COUNT(*) FROM T_REQUEST_MAIL WHERE S_UNIQUE_ID = 'mail1' AND S_EMAIL = 'pc@example.com' AND S_MAIL_TARGET = 'U'")));
            Assert.Equal(1, Convert.ToInt32(host.Scalar("SELECT COUNT(*) FROM T_REQUEST_MAIL WHERE S_UNIQUE_ID = 'mail1' AND S_EMAIL = 'm@example.com'")));

            body = c.Get("/Common/Mail/OnsenMailConfirmCancel.aspx");
            Assert.Contains("山田花子", body);                                   // the member, not the test data's name
            // Two matches, as two mail rows were stored above.
            Assert.Equal(2, Regex.Matches(body, "お知らせ待ちプラン").Count);
            Assert.Contains("1 / 1", body);
        }

        [Fact]
        public void EndPagesOpenedOnAnExpiredSession_Show()
        {
            // A new client for each path means no session, as if it had expired.
            foreach (var path in new[] { "/Common/Welcome/WelComeMailComp.aspx", "/Common/Mail/MailRegComp.aspx", "/Common/Mail/MailRegConf.aspx" })
            {
                var c = new SiteHost.Client(host);
                c.Get(path);
                Assert.True(c.Status == HttpStatusCode.OK, path);
            }
        }

        [Fact]
        public void Questionnaire_RefusesTooLongText_StoresAGoodAnswer()
        {
            const string D = "/Common/Welcome/";
            // Question 1 offers two radio choices, 1 and 2; question 2 has a single free-text
            // choice, 9.
            host.Insert("M_ENQUETE", "N_ENQUETE_ID,S_ENQUETE_TYPE,S_ENQUETE_TEXT,S_ENQUETE_NOTE,N_SORT", 1, "A", "設備はいかがでしたか", "必須", 1);
            host.Insert("M_ENQUETE_CHOICE", "N_ENQUETE_ID,N_ENQUETE_CHOICE_ID,S_CHOICE_TEXT,S_INPUT_TYPE,S_FREE_TEXT_TYPE", 1, 1, "良い", "R", "0");
            host.Insert("M_ENQUETE_CHOICE", "N_ENQUETE_ID,N_ENQUETE_CHOICE_ID,S_CHOICE_TEXT,S_INPUT_TYPE,S_FREE_TEXT_TYPE", 1, 2, "悪い", "R", "0");
            host.Insert("M_ENQUETE", "N_ENQUETE_ID,S_ENQUETE_TYPE,S_ENQUETE_TEXT,S_ENQUETE_NOTE,N_SORT", 2, "A", "ご要望", "", 2);
            host.Insert("M_ENQUETE_CHOICE", "N_ENQUETE_ID,N_ENQUETE_CHOICE_ID,S_CHOICE_TEXT,S_INPUT_TYPE,S_FREE_TEXT_TYPE", 2, 9, "", "", "T");
            // Reservation Q001 belongs to unique id q1 at facility 12.
            host.Insert("T_RESERVE", "S_RESERVE_NO,N_FACILITY_ID,N_PLAN_ID,N_ROOM_NUM,N_STAY_NUM,N_MEN_NUM,N_WOMEN_NUM,S_CHECKIN_DATE,S_UNIQUE_ID,S_RESERVE_STATE,D_ENTRY_DATE",
                "Q001", 12, 101, 1, 1, 1, 0, "2026/01/10", "q1", "1", DateTime.Now);
            var c = new SiteHost.Client(host);
            c.Get("/Common/Welcome/WelComeMailInfo.aspx?id=2&no=Q001");             // another reservation's id
            Assert.Contains("Error/Error.aspx?ScrErr30004=", c.Location);
            var body = c.Get("/Common/Welcome/WelComeMailInfo.aspx?id=1&no=Q001");
            Assert.Contains("問1.設備はいかがでしたか", body);
            Assert.Contains("ホテル新宿", body);
            // data0=1 picks the first choice and data1 is 181 characters of あ, which the page
            // refuses; the count below shows nothing stored.
            var page = c.Post(Action(body, D), Form(body, "data0=1&data1=" + Uri.EscapeDataString(new string('あ', 181)) + "&Send=x"));
            Assert.Contains("問2.ご要望", page);                                  // stays on the questionnaire
            Assert.Equal(0, Convert.ToInt32(host.Scalar("SELECT COUNT(*) FROM T_AFTER_ENQUETE WHERE S_RESERVE_NO = 'Q001'")));
            // The good answer is posted from the first page's view state again.
            c.Post(Action(body, D), Form(body, "data0=1&data1=" + Uri.EscapeDataString("よかった") + "&Send=x"));
            // Success redirects to the completion page instead of rendering it.
            Assert.EndsWith("/Common/Welcome/WelComeMailComp.aspx", c.Location);
            Assert.Equal("よかった", host.Scalar("SELECT S_FREE_TEXT FROM T_AFTER_ENQUETE WHERE S_RESERVE_NO = 'Q001' AND N_ENQUETE_ID = 2"));
            Assert.Equal(1, Convert.ToInt32(host.Scalar("SELECT N_ENQUETE_CHOICE_ID FROM T_AFTER_ENQUETE WHERE S_RESERVE_NO = 'Q001' AND N_ENQUETE_ID = 1")));
        }
    }
}
