/*
 * Holds a fixed in-memory table of UI texts that is built once when the class is first used and is
 * read only through Get.
 */
namespace Common.Utils
{
    using System.Collections.Generic;

    /// <summary>
    /// 界面文字：按 "Lang.*" 键取文字。带两个键的 Get 把第二个键的文字填入第一个键的格式。
    /// </summary>
    public static class Language
    {
        private static readonly Dictionary<string, string> Texts = new Dictionary<string, string>
        {
            { "Lang.SelectPermition", "请选择权限！" },
            { "Lang.UpdateSuccess", "修改成功！" },
            { "Lang.UpdateFailed", "修改失败！" },
            { "Lang.AddSuccess", "添加成功！" },
            { "Lang.AddFailed", "添加失败" },
            { "Lang.DeleteSuccess", "删除成功！" },
            { "Lang.DeleteFailed", "删除失败！" },
            { "Lang.PleaseCheckTheData", "请选择需要处理的数据" },
            { "Lang.Title.Alert", "提示" },
            { "Lang.None", "无" },
            { "Lang.InputPassWord", "请输入密码" },
            { "Lang.Alert.Required", "{0}不能为空！" },
            { "Lang.Alert.Existed", "{0}已存在！" },
            { "Lang.Alert.ConfirmDeleteSelected", "确定删除选中的{0}吗？" },
            { "Lang.RoleName", "角色名称" },
            { "Lang.RoleId", "角色ID" },
            { "Lang.Role", "角色" },
            { "Lang.User", "用户" },
            { "Lang.UserId", "用户ID" },
            { "Lang.Account", "账号" },
            { "Lang.Name", "姓名" },
            { "Lang.PassWord", "密码" },
            { "Lang.AccountOrName", "账号或名称" },
        };

        public static string Get(string key)
        {
            string text;
            // An unknown key comes back unchanged, so an absent entry shows on screen as its key,
            // for example "Lang.Foo", instead of throwing. A null key throws, as
            // Dictionary.TryGetValue does.
            return Texts.TryGetValue(key, out text) ? text : key;
        }

        public static string Get(string formatKey, string argKey)
        {
            // Both keys pass through Get, so ("Lang.Alert.Required", "Lang.Name") gives "姓名不能为空！".
            // A format text without {0} ignores the argument, and an unknown format key returns
            // that key.
            return string.Format(Get(formatKey), Get(argKey));
        }
    }
}
