/*
 * Matches a code exactly against the comma-separated list, so " b" does not match "b". No
 * application or no entry means false.
 */
namespace User.Data
{
    using System.Linq;
    using System.Windows;

    /// <summary>
    /// 当前登录用户的权限：Application.Current.Properties["Permission"]，逗号分隔的权限代码。
    /// </summary>
    public static class UserPermition
    {
        public static bool HasPermition(string code)
        {
            string per = Application.Current?.Properties["Permission"] as string;
            return per != null && per.Split(',').Contains(code);
        }
    }
}
