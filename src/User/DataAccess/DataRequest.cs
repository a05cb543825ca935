/*
 * Talks to the application server by HTTP POST with JSON bodies. Every call goes through Request.
 * Send also requires the reply's Status to be "success" and unwraps Data. Query turns that Data,
 * which holds columns plus row arrays, into a DataTable. Post hands back the whole Result, so the
 * caller decides what to do with Status. The server base address is read once and cached in
 * _server.
 */
namespace DataAccess
{
    using Newtonsoft.Json;
    using Newtonsoft.Json.Linq;
    using System;
    using System.Collections.Generic;
    using System.Configuration;
    using System.Data;
    using System.IO;
    using System.Net;
    using System.Text;

    /// <summary>
    /// 应用服务器的数据访问：SQL（参数用 ? 占位）发到服务器的 /query 执行，结果带回 DataTable；
    /// 写操作发 JSON 到服务器的 /user/*、/role/*。服务器地址取配置 AppServer（appSettings）。
    /// </summary>
    public static class DataRequest
    {
        /// <summary>
        /// In milliseconds, which is five minutes. Query uses it for both the request timeout and
        /// the read timeout.
        /// </summary>
        private const int QueryTimeout = 300000;

        private static string _server;

        /// <summary>
        /// 服务器地址，例如 http://127.0.0.1:8091/
        /// </summary>
        public static string Server
        {
            // Read from appSettings on first use and cached; when the setting is absent, the local
            // default is used. Assigning Server replaces the cached value for all later requests.
            get { return _server ?? (_server = ConfigurationManager.AppSettings["AppServer"] ?? "http://127.0.0.1:8091/"); }
            set { _server = value; }
        }

        public static DataTable Query(string sql, DataColumn[] columns)
        {
            return Query(sql, null, columns, false);
        }

        public static DataTable Query(string sql, DataColumn[] columns, bool flag)
        {
            return Query(sql, null, columns, flag);
        }

        /// <summary>
        /// 执行查询。columns 是附加在结果后面的列（例如 IsSelected），各行取列的默认值。
        /// </summary>
        public static DataTable Query(string sql, object[] args, DataColumn[] columns, bool flag)
        {
            // A null args is sent as an empty array, so the server always receives an args list.
            JObject data = Send("/query", JsonConvert.SerializeObject(new { sql, args = args ?? new object[0] }), QueryTimeout);
            var table = new DataTable();
            foreach (JObject col in (JArray)data["columns"])
            {
                table.Columns.Add((string)col["name"], ColumnType((string)col["type"]));
            }
            // Extra columns go after the server's columns, so the server columns keep indexes 0 to
            // count−1, matching each row array. The loop below never fills the extra columns, so
            // they keep the default that NewRow gives them, for example IsSelected false.
            if (columns != null)
            {
                table.Columns.AddRange(columns);
            }
            int count = ((JArray)data["columns"]).Count;
            foreach (JArray values in (JArray)data["rows"])
            {
                DataRow row = table.NewRow();
                for (int i = 0; i < count; i++)
                {
                    JToken v = values[i];
                    // A JSON null becomes DBNull. Other values are converted to the column's type,
                    // so 3 in an "integer" column becomes a long 3.
                    row[i] = v.Type == JTokenType.Null ? DBNull.Value : v.ToObject(table.Columns[i].DataType);
                }
                table.Rows.Add(row);
            }
            // Marks every loaded row Unchanged, so a later GetChanges returns only rows edited
            // afterwards.
            table.AcceptChanges();
            return table;
        }

        /// <summary>
        /// 查询一行，按列名（大写）返回各列的值，DBNull 为 null；没有查到行时各列都为 null。
        /// </summary>
        public static Dictionary<string, object> QueryDictionary(string sql, object[] args, bool flag)
        {
            DataTable table = Query(sql, args, null, flag);
            var result = new Dictionary<string, object>();
            foreach (DataColumn col in table.Columns)
            {
                // With no row, every column maps to null. The keys are the column names exactly as
                // the server sent them.
                object v = table.Rows.Count > 0 ? table.Rows[0][col] : null;
                result[col.ColumnName] = v is DBNull ? null : v;
            }
            return result;
        }

        /// <summary>
        /// 把 JSON 发给服务器的 path，返回服务器的结果（Status 为 "success" 表示成功）。
        /// </summary>
        public static Result<T> Post<T>(string path, string json, int timeout)
        {
            string text = Request(path, json, timeout);
            // Unlike Send, there is no Status check here; a failure reply comes back as a Result
            // for the caller to inspect.
            return JsonConvert.DeserializeObject<Result<T>>(text);
        }

        private static JObject Send(string path, string json, int timeout)
        {
            var result = JsonConvert.DeserializeObject<Result<JObject>>(Request(path, json, timeout));
            // Any Status other than exactly "success" throws with the server's Message.
            if (result.Status != "success")
                throw new InvalidOperationException(result.Message);
            return result.Data;
        }

        private static string Request(string path, string json, int timeout)
        {
            // The trailing slash of Server is dropped before the path is added, so a base ending
            // in "/" plus "/query" yields a single slash.
            var request = (HttpWebRequest)WebRequest.Create(Server.TrimEnd('/') + path);
            request.Method = "POST";
            request.ContentType = "application/json; charset=utf-8";
            request.Timeout = timeout;
            request.ReadWriteTimeout = timeout;
            byte[] body = Encoding.UTF8.GetBytes(json);
            using (Stream s = request.GetRequestStream())
            {
                s.Write(body, 0, body.Length);
            }
            HttpWebResponse response;
            try
            {
                response = (HttpWebResponse)request.GetResponse();
            }
            catch (WebException e) when (e.Response != null)
            {
                // An HTTP error status makes GetResponse throw. When the exception carries a
                // response, its body is read like a normal reply, so the server's JSON and its
                // Message still reach the caller. Failures without a response, such as a timeout,
                // propagate.
                response = (HttpWebResponse)e.Response;
            }
            using (response)
            using (var reader = new StreamReader(response.GetResponseStream(), Encoding.UTF8))
            {
                return reader.ReadToEnd();
            }
        }

        private static Type ColumnType(string type)
        {
            // Maps the server's type names to .NET types. Any unlisted name, null included,
            // becomes string; for example, "real" gives double.
            switch (type)
            {
                case "integer": return typeof(long);
                case "real": return typeof(double);
                case "date": return typeof(DateTime);
                default: return typeof(string);
            }
        }
    }
}
