// The birthday present pages (BirthdayInfo, and for a signed-in member BirthdayHappyInfo / BirthdayPreInfo), through nginx.
using System;
using Xunit;

namespace Web.Tests
{
    public class BirthdayTests : IClassFixture<SiteHost>
    {
        readonly SiteHost host;
        public BirthdayTests(SiteHost host) { this.host = host; }

        [Fact]
        public void PresentsOfTheDay_AndTheMemberPagesOfHisBirthday()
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
            body = c.Post(MailTests.Action(body, "/Hotel/Birthday/"), MailTests.Form(body, "__EVENTTARGET=lbkBirthdayPreInfo&__EVENTARGUMENT="));
            Assert.Contains("プレバースデイ限定プレゼント", body);
            Assert.Contains("ホールケーキ", body);                             // the term covers the day before too
        }
    }
}
