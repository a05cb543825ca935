/*
 * Builds lookup tables for pickers and selection windows from server queries.
 */
namespace User.Data
{
    using Common.Utils;
    using DataAccess;
    using System.Data;

    /// <summary>
    /// 下拉、选择窗口用的数据。
    /// </summary>
    public static class DataProvider
    {
        /// <summary>
        /// 全部角色（ID、NAME、IsSelected），第一行为“无”。
        /// </summary>
        public static DataTable LoadRole()
        {
            DataTable table = DataRequest.Query("select t.id, t.name from t_role t order by t.id", DataColumnUtils.IsSelectedDefaultFalse);
            // The "none" row sets only NAME. Its ID stays null, IsSelected takes its default of
            // false, and InsertAt 0 puts the row first.
            DataRow none = table.NewRow();
            none["NAME"] = Language.Get("Lang.None");
            table.Rows.InsertAt(none, 0);
            return table;
        }
    }
}
