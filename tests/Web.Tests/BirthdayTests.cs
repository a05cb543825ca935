// The birthday present pages (BirthdayInfo, and for a signed-in member BirthdayHappyInfo / BirthdayPreInfo and the
// vacant plans of a present's hotel, BirthdayVacantCalInfo), through nginx.
using System;
using Xunit;

namespace Web.Tests
{
    public class BirthdayTests : IClassFixture<SiteHost>
    {
        readonly SiteHost host;
        public BirthdayTests(SiteHost host) { this.host = host; }

        [Fact]
        public void PresentsOfTheDay_TheMemberPagesOfHisBirthday_AndAPresentsVacantPlans()
        {
            var birthday = DateTime.Today.AddDays(10);
            host.Insert("T_OPTION", "N_FACILITY_ID,S_OPTION_NAME,S_OPTION_DETAIL,B_OPTION_TYPE,N_BASE_PRICE,N_DISP_PRICE,N_STOCK_NUM,B_SALE_STATE,B_PRERESERVE_FLAG,S_COUNT_TYPE,B_TIME_FLAG,N_USER_MIN_NUM,N_USER_MAX_NUM,B_DISP_SUB_QUESTION",
                12, "バースデイケーキ", "ホールケーキ", "1", 0, 0, 0, "1", "0", "1", "0", 1, 1, "0");
            var id = Convert.ToInt32(host.Scalar("SELECT MAX(N_OPTION_ID) FROM T_OPTION WHERE S_OPTION_NAME = 'バースデイケーキ'"));
            host.Insert("T_BIRTHDAY_TERM", "N_OPTION_ID,D_FROM,D_TO", id, DateTime.Today, birthday);   // covers the birthday and the day before

            var c = new SiteHost.Client(host);
            Assert.Contains("バースデイケーキ", c.Get("/Hotel/Birthday/BirthdayInfo.aspx"));
            Assert.Equal(System.Net.HttpStatusCode.Found, (c.Get("/Hotel/Birthday/BirthdayHappyInfo.aspx"), c.Status).Status); // not signed in

            var body = c.Post("/Common/Login/LoginReg.aspx?paraP=B", "MemberId=bd1&LastName=a&FirstName=b&Birthday=" + birthday.AddYears(-30).ToString("yyyy/MM/dd"));
            Assert.Contains("ハッピーバースデイ限定プレゼント", body);
            Assert.Contains("ホテル新宿", body);
            Assert.Contains("ホールケーキ", body);
            host.Insert("T_STOCK", "N_PLAN_ID,D_DATE,N_LODGING_NUM,N_STOCK,N_BASE_PRICE,N_DISP_PRICE", 101, birthday, 2, 3, 12000, 13000);
            var cal = c.Post(MailTests.Action(body, "/Hotel/Birthday/"), MailTests.Form(body, "dlBirthdayPresent%24ctl00%24btReserve=x"));
            Assert.Contains("限定ツインプラン", cal);                            // free on the birthday
            Assert.DoesNotContain("限定ひとり旅", cal);                          // no stock
            cal = c.Post(MailTests.Action(cal, "/Hotel/Birthday/"), MailTests.Form(cal, "rpPlan%24ctl00%24btReserve=x"));
            Assert.Contains("宿泊内容の選択", cal);                              // the rooms page of the reservation
            Assert.Contains("限定ツインプラン", cal);
            body = c.Post(MailTests.Action(body, "/Hotel/Birthday/"), MailTests.Form(body, "__EVENTTARGET=lbkBirthdayPreInfo&__EVENTARGUMENT="));
            Assert.Contains("プレバースデイ限定プレゼント", body);
            Assert.Contains("ホールケーキ", body);                             // the term covers the day before too
        }
    }
}
