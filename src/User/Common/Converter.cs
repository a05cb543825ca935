/*
 * Converts a raw value, such as a database cell or form text, into T using the invariant culture.
 * Null and DBNull give default(T), and so does a blank string when T is nullable or a reference
 * type.
 */
namespace Common.Utils
{
    using System;
    using System.Globalization;

    /// <summary>
    /// 把查询结果或界面输入的值转换为目标类型：null、DBNull 和空文字（可空类型）得到默认值。
    /// </summary>
    public static class Converter
    {
        public static T Convert<T>(object value)
        {
            if (value == null || value is DBNull)
                return default(T);
            if (value is T)
                return (T)value;
            Type type = Nullable.GetUnderlyingType(typeof(T)) ?? typeof(T);
            if (type == typeof(string))
                return (T)(object)System.Convert.ToString(value, CultureInfo.InvariantCulture);
            // For int, "" passes this test, reaches ChangeType and throws FormatException, while
            // for int? it returns null.
            if (value is string && string.IsNullOrWhiteSpace((string)value) && (!typeof(T).IsValueType || type != typeof(T)))
                return default(T);
            if (type == typeof(DateTime) && value is string)
                return (T)(object)DateTime.Parse((string)value, CultureInfo.InvariantCulture);
            return (T)System.Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
        }
    }
}
