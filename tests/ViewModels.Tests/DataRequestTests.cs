// The dialogs' jobs, followed through DataAccess.DataRequest as the view models call it (same
// SQL, same JSON bodies) against the application server stand-in. The view models themselves
// cannot be built here: their commands are typed on System.Windows.Window, and Mono has no WPF.
using Common.Utils;
using DataAccess;
using Newtonsoft.Json;
using System;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using User.Data;
using User.ViewModels;
using Xunit;

namespace ViewModels.Tests
{
    /// <summary>
    /// All tests share one server and one database for the whole run, so each test creates its own
    /// users and roles under its own prefix (ua, uu, ue, ud, re, rt, rp, rd, lr) and looks only for
    /// those.
    /// </summary>
    public class DataRequestTests
    {
        // UserManagementListViewModel.BaseSql
        const string UserListSql = @"select * from
                                              (
                                                 select    s.         id,
                                                           s.         name,
                                                           s.         account,
                                                           o.         name as organizationname,
                                                           t.         role_name as rolename,
                                                           s.kind,
                                                           s.status
                                                      from t_user s
                                                      left join (select u.id, wmsys.wm_concat(r.name) role_name
                                                                   from t_user u, t_user_role ur, t_role r
                                                                  where u.id = ur.user_id(+)
                                                                    and ur.role_id = r.id(+)
                                                                    group by u.id) t
                                                        on s.id = t.id
                                                      left join t_organization o
                                                        on o. id = s.organization_id
                                                     where 1 = 1 {0}  order by nlssort(s.name,'NLS_SORT=SCHINESE_PINYIN_M')) where rownum<=5000";

        // UserManagementEditViewModel.Query
        const string UserEditSql = @"select s.id, s.name, s.account, s.organization_id, s.status, s.gender, s.birthday, t.role_name, t.role_id
                               from t_user s
                               left join (select u.id, wmsys.wm_concat(r.name) role_name,wmsys.wm_concat(r.id) role_id
                                            from t_user u, t_user_role ur, t_role r
                                           where u.id = ur.user_id(+)
                                             and ur.role_id = r.id(+)
                                           group by u.id) t
                                 on s.id = t.id where s.id=?";

        // RolePermissionsListViewModel.BaseSql
        const string RoleListSql = @"select * from
                               (
                                select t . id, t . name, t .description, t .create_user, t .create_date, t .modify_user, t .modify_date
                                from t_role t
                                    where 1 = 1 {0} order by nlssort( t . name,'NLS_SORT=SCHINESE_PINYIN_M')
                                            )  where rownum<=5000";

        // RolePermissionsEditViewModel.Query / RolePermissionsAddViewModel.query
        const string RoleSql = "select t.id, t.name, t.description, t.permission, t.status from t_role t where t.id=?";

        /// <summary>
        /// xUnit builds a new instance per test, so this runs before every test; only the first
        /// call starts the server.
        /// </summary>
        public DataRequestTests() { AppServerStandIn.Start(); }

        /// <summary>
        /// Serializes the anonymous object with Json.NET, whose property names become the JSON keys
        /// the server reads, and expects an int? in the result's Data.
        /// </summary>
        static Result<int?> Post(string path, object body) => DataRequest.Post<int?>(path, JsonConvert.SerializeObject(body), 300000);

        /// <summary>
        /// Data holds the new role's id; reading Value throws if the server sent none.
        /// </summary>
        static int AddRole(string name) => Post("/role/add", new { name, description = "d" }).Data.Value;

        static int AddUser(string account, string roleIds)
        {
            // The null organizationId is cast because an anonymous type member cannot take its
            // type from null alone; the birthday set here is read back in UpdateUser.
            var r = Post("/user/add", new { account, name = account + "-name", password = "pw", organizationId = (short?)null, roleIds, kind = "k", gender = (short?)1, birthday = (DateTime?)new DateTime(1990, 5, 6) });
            Assert.Equal("success", r.Status);
            return r.Data.Value;
        }

        /// <summary>
        /// The list query's {0} slot gets an account filter bound to the parameter; SingleOrDefault
        /// yields null when the account is not listed, as after a delete.
        /// </summary>
        static DataRow ListedUser(string account) => DataRequest.Query(string.Format(UserListSql, " and s. account =?"), new object[] { account }, DataColumnUtils.IsSelectedDefaultFalse, true).Rows.Cast<DataRow>().SingleOrDefault();

        [Fact]
        public void AddUser_EmptyRecordThenSavedAndListedWithRoles()
        {
            // Id 0 matches no user, yet the result still carries the selected columns as
            // upper-case keys, each with a null value, which is the dialog's empty record.
            var empty = DataRequest.QueryDictionary("select s.id, s.name, s.password, s.account, s.memo from t_user s where s.id=?", new object[] { 0 }, true);
            Assert.Equal(new[] { "ID", "NAME", "PASSWORD", "ACCOUNT", "MEMO" }, empty.Keys);
            Assert.All(empty.Values, Assert.Null);

            int r1 = AddRole("ua-r1"), r2 = AddRole("ua-r2");
            AddUser("ua", r1 + "," + r2);

            // The duplicate check matches on account or name: "other" matches nothing, but
            // "ua-name" is the name just saved, so exactly one row comes back.
            var dup = DataRequest.Query("select * from t_user t where  t.account=? or t.name=? ", new object[] { "other", "ua-name" }, DataColumnUtils.IsSelectedDefaultFalse, true);
            Assert.Equal(1, dup.Rows.Count);
            DataRow row = ListedUser("ua");
            Assert.Equal("ua-name", row["NAME"]);
            // The role names come back joined by commas in no fixed order, so they are split and
            // sorted before the compare.
            Assert.Equal(new[] { "ua-r1", "ua-r2" }, row["ROLENAME"].ToString().Split(',').OrderBy(s => s));
            // The IsSelected column comes from the IsSelectedDefaultFalse argument and starts
            // unticked.
            Assert.False(bool.Parse(row["IsSelected"].ToString()));
        }

        [Fact]
        public void UpdateUser_EditSavedAndPasswordResetKeepsTheRest()
        {
            int r1 = AddRole("uu-r1"), r2 = AddRole("uu-r2");
            int id = AddUser("uu", r1.ToString());
            var data = DataRequest.QueryDictionary(UserEditSql, new object[] { id }, true);
            Assert.Equal(r1.ToString(), Converter.Convert<string>(data["ROLE_ID"]));
            Assert.Equal(new DateTime(1990, 5, 6), Converter.Convert<DateTime?>(data["BIRTHDAY"]));

            // The full edit replaces role r1 with r2 and sets status and gender; gender goes
            // through Converter from the string "2".
            var update = Post("/user/update", new { id = Converter.Convert<int?>(data["ID"]), account = "uu", name = "uu-new", organizationId = (int?)null, roleIds = r2.ToString(), status = "1", gender = Converter.Convert<int?>("2") });
            Assert.Equal("success", update.Status);
            // This second update sends only id, name, account and password; the reads below show
            // role, status and gender kept from the first.
            Assert.Equal("success", Post("/user/update", new { id, name = "uu-new", account = "uu", password = "secret" }).Status);

            data = DataRequest.QueryDictionary(UserEditSql, new object[] { id }, true);
            Assert.Equal("uu-new", data["NAME"]);
            Assert.Equal("uu-r2", data["ROLE_NAME"]);
            Assert.Equal("1", data["STATUS"]);
            Assert.Equal(2, Converter.Convert<int?>(data["GENDER"]));
            Assert.Equal("secret", DataRequest.QueryDictionary("select s.password from t_user s where s.id=?", new object[] { id }, true)["PASSWORD"]);
        }

        // UserManagementListViewModel.update re-reads the edited row through UpdateRow (its constructor
        // needs WPF, so it is skipped); a row it leaves ticked is swept into the next Delete.
        [Fact]
        public void EditUser_RefreshedRowStaysUnticked()
        {
            int id = AddUser("ue", "");
            // GetUninitializedObject skips the constructor, which needs WPF, and only BaseSql and
            // DataTable are set before UpdateRow runs.
            var vm = (UserManagementListViewModel)FormatterServices.GetUninitializedObject(typeof(UserManagementListViewModel));
            vm.BaseSql = UserListSql;
            vm.DataTable = ListedUser("ue").Table;
            // UpdateRow is private, so it is found through reflection and given the id boxed as
            // int?.
            typeof(UserManagementListViewModel).GetMethod("UpdateRow", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(vm, new object[] { (int?)id });
            Assert.False((bool)vm.DataTable.Rows[0]["IsSelected"]);
        }

        [Fact]
        public void DeleteUser_GoneFromListAndRoles()
        {
            int role = AddRole("ud-r");
            int id = AddUser("ud", role.ToString());
            // Delete takes an array of rows, each with a long id.
            Assert.Equal("success", Post("/user/delete", new[] { new { id = (long)id } }).Status);
            Assert.Null(ListedUser("ud"));
            // No column-selection argument is passed here; the check is that the user's role links
            // were deleted along with the user.
            Assert.Equal(0, DataRequest.Query("select * from t_user_role where user_id=?", new object[] { id }, null, true).Rows.Count);
        }

        [Fact]
        public void AddAndEditRole_FoundBySearchAndReadBack()
        {
            int id = AddRole("re-role");
            var data = DataRequest.QueryDictionary(RoleSql, new object[] { id }, true);
            Assert.Equal("re-role", data["NAME"]);
            var r = Post("/role/update", new { id = Converter.Convert<int?>(data["ID"]), name = "re-role2", description = "new", status = Converter.Convert<int?>("1") });
            Assert.Equal("success", r.Status);

            // The list query's {0} slot gets a name filter written inline, so this Query takes no
            // parameters.
            var found = DataRequest.Query(string.Format(RoleListSql, "and t.name like '%re-role2%'"), DataColumnUtils.IsSelectedDefaultFalse);
            Assert.Equal("new", found.Rows.Cast<DataRow>().Single()["DESCRIPTION"]);
            Assert.False(found.Rows[0]["MODIFY_DATE"] is DBNull);
            // STATUS reads back as a long, hence 1L rather than the int sent.
            Assert.Equal(1L, DataRequest.QueryDictionary(RoleSql, new object[] { id }, true)["STATUS"]);
        }

        // RolePermissionsListViewModel.update re-reads the edited row the same way; a ticked row
        // is swept into the next Delete or SettingPerm.
        [Fact]
        public void EditRole_RefreshedRowStaysUnticked()
        {
            int id = AddRole("rt-role");
            var vm = (RolePermissionsListViewModel)FormatterServices.GetUninitializedObject(typeof(RolePermissionsListViewModel));
            vm.BaseSql = RoleListSql;
            // The table holds only the role matching rt-role, so the refreshed row is Rows[0].
            vm.DataTable = DataRequest.Query(string.Format(RoleListSql, "and t.name like '%rt-role%'"), DataColumnUtils.IsSelectedDefaultFalse);
            typeof(RolePermissionsListViewModel).GetMethod("UpdateRow", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(vm, new object[] { (int?)id });
            Assert.False((bool)vm.DataTable.Rows[0]["IsSelected"]);
        }

        [Fact]
        public void RolePermissions_SavedAndReadBackKeepingName()
        {
            int id = AddRole("rp-role");
            // The key permitions is the field name the server receives; the update carries only id
            // and rights, and the name check below shows the name kept.
            Assert.Equal("success", Post("/role/update", new { id = (int?)id, permitions = "W_User,Q_User" }).Status);
            // PermissionSettingsWindowViewModel.Query reads the role's rights so.
            var per = DataRequest.QueryDictionary("select t.permission from t_role t where t.id=?", new object[] { id }, true);
            Assert.Equal("W_User,Q_User", per["PERMISSION"]);
            Assert.Equal("rp-role", DataRequest.QueryDictionary(RoleSql, new object[] { id }, true)["NAME"]);
        }

        [Fact]
        public void DeleteRole_GoneAndUnlinkedFromUsers()
        {
            int role = AddRole("rd-role");
            AddUser("rd", role.ToString());
            Assert.Equal("success", Post("/role/delete", new[] { new { id = (long)role } }).Status);
            Assert.Equal(0, DataRequest.Query(RoleSql, new object[] { role }, null, true).Rows.Count);
            // With its only role deleted, the user is still listed, with ROLENAME null.
            Assert.True(ListedUser("rd")["ROLENAME"] is DBNull);
        }

        [Fact]
        public void LoadRole_NoneFirstThenRolesUnticked()
        {
            AddRole("lr-role");
            DataTable roles = DataProvider.LoadRole();
            // LoadRole puts the localized "none" entry first, ahead of the stored roles.
            Assert.Equal(Language.Get("Lang.None"), roles.Rows[0]["NAME"]);
            Assert.Contains(roles.Rows.Cast<DataRow>(), r => (string)r["NAME"] == "lr-role" && !(bool)r["IsSelected"]);
        }

        [Fact]
        public void Query_ServerErrorThrowsWithItsMessage()
        {
            // A failing query surfaces as InvalidOperationException carrying the server's message,
            // which names the missing table.
            var e = Assert.Throws<InvalidOperationException>(() => DataRequest.Query("select id from t_missing", null));
            Assert.Contains("t_missing", e.Message);
        }
    }
}
