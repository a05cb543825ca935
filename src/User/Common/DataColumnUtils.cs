/*
 * Supplies the IsSelected column that is appended to query results as a tick box.
 */
namespace Common.Utils
{
    using System.Data;

    /// <summary>
    /// 查询结果附加的列：IsSelected（勾选框），默认不选中。
    /// </summary>
    public static class DataColumnUtils
    {
        public static DataColumn[] IsSelectedDefaultFalse
        {
            // Built anew on each read, because a DataColumn can belong to only one DataTable at a
            // time.
            get { return new[] { new DataColumn("IsSelected", typeof(bool)) { DefaultValue = false } }; }
        }
    }
}
