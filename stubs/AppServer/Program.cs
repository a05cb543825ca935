// Stand-in for the application server that the WPF dialogs' DataAccess.DataRequest talks to
// (the real server and its Oracle database are not in the tree). It listens on 127.0.0.1 and
//   POST /query                      {sql, args}: runs the query on SQLite, after mapping the
//                                    Oracle constructs the dialogs use (see OracleSql.cs);
//   POST /user/add|update|delete     writes t_user and t_user_role;
//   POST /role/add|update|delete     writes t_role (and t_user_role on delete).
// Every answer is {"status":"success"|"error","message":...,"data":...}.
// Usage: dotnet AppServer.dll --port 8091 --db <file.sqlite> --schema <file.sql or folder>
using System.Globalization;
using System.Net;
using System.Text;
using System.Text.Json;
using System.Text.Json.Nodes;
using Microsoft.Data.Sqlite;

namespace AppServer;

public static class Program
{
    public static int Main(string[] args)
    {
        int port = 8091;
        string db = "appserver.sqlite";
        var schemas = new List<string>();
        for (int i = 0; i + 1 < args.Length; i += 2)
        {
            switch (args[i])
            {
                case "--port": port = int.Parse(args[i + 1], CultureInfo.InvariantCulture); break;
                case "--db": db = args[i + 1]; break;
                case "--schema": schemas.Add(args[i + 1]); break;
                default: Console.Error.WriteLine("unknown option " + args[i]); return 2;
            }
        }
        var store = new Store(db, schemas);
        var listener = new HttpListener();
        listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        listener.Start();
        Console.WriteLine("AppServer stand-in listening on http://127.0.0.1:" + port + "/");
        while (true)
        {
            HttpListenerContext ctx = listener.GetContext();
            string body;
            using (var reader = new StreamReader(ctx.Request.InputStream, Encoding.UTF8))
                body = reader.ReadToEnd();
            JsonObject answer;
            try
            {
                answer = new JsonObject { ["status"] = "success", ["message"] = "", ["data"] = store.Handle(ctx.Request.Url.AbsolutePath, body) };
            }
            catch (Exception e)
            {
                answer = new JsonObject { ["status"] = "error", ["message"] = e.Message, ["data"] = null };
            }
            byte[] bytes = Encoding.UTF8.GetBytes(answer.ToJsonString());
            ctx.Response.ContentType = "application/json; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }
    }
}

public sealed class Store
{
    private readonly SqliteConnection _conn;

    // JSON field of the dialogs' requests → column.
    private static readonly Dictionary<string, string> UserFields = new()
    {
        ["account"] = "account", ["name"] = "name", ["password"] = "password", ["organizationId"] = "organization_id",
        ["kind"] = "kind", ["status"] = "status", ["gender"] = "gender", ["birthday"] = "birthday", ["phone"] = "phone",
        ["email"] = "email", ["departmant"] = "departmant", ["memo"] = "memo", ["wechat"] = "wechat", ["qq"] = "qq",
        ["msn"] = "msn", ["skype"] = "skype",
    };

    private static readonly Dictionary<string, string> RoleFields = new()
    {
        ["name"] = "name", ["description"] = "description", ["status"] = "status", ["permitions"] = "permission",
    };

    public Store(string file, List<string> schemas)
    {
        _conn = new SqliteConnection("Data Source=" + file);
        _conn.Open();
        // Oracle's NLSSORT yields a sort key for the named linguistic sort, but this function
        // returns the text unchanged and ignores the sort name, so order by nlssort(...) here
        // follows SQLite's plain binary text comparison.
        _conn.CreateFunction("nlssort", (string value, string sort) => value);
        bool fresh = Scalar("select count(*) from sqlite_master where type='table' and name='t_user'") is 0L;
        if (fresh)
        {
            foreach (string path in schemas.SelectMany(s => Directory.Exists(s) ? Directory.GetFiles(s, "*.sql").Order().ToArray() : new[] { s }))
                Execute(File.ReadAllText(path), null);
        }
    }

    public JsonNode Handle(string path, string body)
    {
        JsonNode json = JsonNode.Parse(body);
        switch (path)
        {
            case "/query": return Query(OracleSql.ToSqlite((string)json["sql"]), ((JsonArray)json["args"] ?? new JsonArray()).ToArray());
            case "/user/add": return Add("t_user", UserFields, (JsonObject)json, null);
            case "/user/update": return Update("t_user", UserFields, (JsonObject)json, null);
            case "/user/delete": return Delete("t_user", (JsonArray)json, "user_id");
            case "/role/add": return Add("t_role", RoleFields, (JsonObject)json, "create_date");
            case "/role/update": return Update("t_role", RoleFields, (JsonObject)json, "modify_date");
            case "/role/delete": return Delete("t_role", (JsonArray)json, "role_id");
            default: throw new InvalidOperationException("no such service: " + path);
        }
    }

    private JsonNode Add(string table, Dictionary<string, string> fields, JsonObject obj, string stamp)
    {
        var cols = obj.Where(p => fields.ContainsKey(p.Key)).ToList();
        var names = cols.Select(p => fields[p.Key]).ToList();
        var values = cols.Select(p => Value(p.Value)).ToList();
        if (stamp != null) { names.Add(stamp); values.Add(Now()); }
        using var tx = _conn.BeginTransaction();
        Execute("insert into " + table + " (" + string.Join(", ", names) + ") values (" + string.Join(", ", names.Select((_, i) => "@p" + i)) + ")", values, tx);
        long id = (long)Scalar("select last_insert_rowid()", tx);
        if (obj.ContainsKey("roleIds")) SetRoles(id, (string)obj["roleIds"], tx);
        tx.Commit();
        return id;
    }

    // Fields absent from the request stay as they are: the dialogs post part of a row
    // (a password alone, or a role's permissions alone) to the same service.
    private JsonNode Update(string table, Dictionary<string, string> fields, JsonObject obj, string stamp)
    {
        long id = obj["id"]?.GetValue<long>() ?? throw new InvalidOperationException("id is required");
        var cols = obj.Where(p => fields.ContainsKey(p.Key)).ToList();
        var sets = cols.Select((p, i) => fields[p.Key] + " = @p" + i).ToList();
        var values = cols.Select(p => Value(p.Value)).ToList();
        if (stamp != null) { sets.Add(stamp + " = @p" + values.Count); values.Add(Now()); }
        using var tx = _conn.BeginTransaction();
        int n = 0;
        if (sets.Count > 0)
        {
            values.Add(id);
            n = Execute("update " + table + " set " + string.Join(", ", sets) + " where id = @p" + (values.Count - 1), values, tx);
            if (n == 0) throw new InvalidOperationException(table + " " + id + " does not exist");
        }
        if (obj.ContainsKey("roleIds")) SetRoles(id, (string)obj["roleIds"], tx);
        tx.Commit();
        return n;
    }

    private JsonNode Delete(string table, JsonArray ids, string linkColumn)
    {
        using var tx = _conn.BeginTransaction();
        int n = 0;
        foreach (JsonNode item in ids)
        {
            long id = item["id"].GetValue<long>();
            Execute("delete from t_user_role where " + linkColumn + " = @p0", new List<object> { id }, tx);
            n += Execute("delete from " + table + " where id = @p0", new List<object> { id }, tx);
        }
        tx.Commit();
        return n;
    }

    private void SetRoles(long userId, string roleIds, SqliteTransaction tx)
    {
        Execute("delete from t_user_role where user_id = @p0", new List<object> { userId }, tx);
        foreach (string r in (roleIds ?? "").Split(',', StringSplitOptions.RemoveEmptyEntries | StringSplitOptions.TrimEntries))
            Execute("insert into t_user_role (user_id, role_id) values (@p0, @p1)", new List<object> { userId, long.Parse(r, CultureInfo.InvariantCulture) }, tx);
    }

    private JsonNode Query(string sql, JsonNode[] args)
    {
        using var cmd = Command(sql, args.Select(Value).ToList(), null);
        using var reader = cmd.ExecuteReader();
        var rows = new List<object[]>();
        while (reader.Read())
        {
            var row = new object[reader.FieldCount];
            reader.GetValues(row);
            rows.Add(row);
        }
        var columns = new JsonArray();
        // Every name is upper-cased here, quoted aliases included, whereas Oracle keeps the case
        // of a quoted identifier, so a column aliased as "Name" reaches the dialogs as NAME.
        for (int i = 0; i < reader.FieldCount; i++)
        {
            // Oracle hands back unquoted names in upper case; the dialogs read them so.
            columns.Add(new JsonObject { ["name"] = reader.GetName(i).ToUpperInvariant(), ["type"] = ColumnType(reader, i, rows) });
        }
        var data = new JsonArray();
        foreach (object[] row in rows)
            data.Add(new JsonArray(row.Select(v => v is DBNull ? null : JsonValue.Create(v)).ToArray()));
        return new JsonObject { ["columns"] = columns, ["rows"] = data };
    }

    // integer, real, date or text: from the declared type, as long as every value fits it.
    private static string ColumnType(SqliteDataReader reader, int i, List<object[]> rows)
    {
        string declared = "";
        try { declared = reader.GetDataTypeName(i).ToLowerInvariant(); } catch (InvalidOperationException) { }
        var values = rows.Select(r => r[i]).Where(v => v is not DBNull).ToList();
        string type = declared.Contains("int") || declared.Contains("number") ? "integer"
            : declared.Contains("real") || declared.Contains("float") || declared.Contains("double") ? "real"
            : declared.Contains("date") || declared.Contains("time") ? "date" : "text";
        if (type == "integer" && values.All(v => v is long)) return type;
        if (type == "real" && values.All(v => v is long || v is double)) return type;
        if (type == "date" && values.All(v => v is string s && DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out _))) return type;
        return "text";
    }

    private static object Value(JsonNode node)
    {
        if (node == null) return null;
        JsonElement e = node.GetValue<JsonElement>();
        switch (e.ValueKind)
        {
            case JsonValueKind.Number: return e.TryGetInt64(out long l) ? l : e.GetDouble();
            case JsonValueKind.True: return 1L;
            case JsonValueKind.False: return 0L;
            case JsonValueKind.String:
                // Oracle stores an empty string as null, but here it stays empty text, so an is
                // null condition does not match it.
                string s = e.GetString();
                // Dates come as ISO text (2020-01-02T00:00:00) and are kept in one form.
                return Iso.IsMatch(s) && DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime d)
                    ? d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) : s;
            default: return null;
        }
    }

    private static readonly System.Text.RegularExpressions.Regex Iso = new(@"^\d{4}-\d{2}-\d{2}T\d{2}:\d{2}:\d{2}");

    private static string Now() => DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);

    private SqliteCommand Command(string sql, IList<object> values, SqliteTransaction tx)
    {
        var cmd = _conn.CreateCommand();
        cmd.CommandText = sql;
        cmd.Transaction = tx;
        for (int i = 0; values != null && i < values.Count; i++)
            cmd.Parameters.AddWithValue("@p" + i, values[i] ?? DBNull.Value);
        return cmd;
    }

    private int Execute(string sql, IList<object> values, SqliteTransaction tx = null)
    {
        using var cmd = Command(sql, values, tx);
        return cmd.ExecuteNonQuery();
    }

    private object Scalar(string sql, SqliteTransaction tx = null)
    {
        using var cmd = Command(sql, null, tx);
        return cmd.ExecuteScalar();
    }
}
