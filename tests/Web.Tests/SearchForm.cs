// Form posts of the search tests: a WebForms postback (hidden fields of the page, the event
// target or the clicked image button, typed fields) sent to the form's action.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;

namespace Web.Tests
{
    static class SearchForm
    {
        /// <summary>Posts the page's form back: event "lnk:target", "img:name" or "btn:name", then name/value pairs.</summary>
        public static string Post(SiteHost.Client c, string pagePath, string page, string ev, params string[] fields)
        {
            var f = new Dictionary<string, string>();
            foreach (Match m in Regex.Matches(page, "<input[^>]*type=\"hidden\"[^>]*>"))
            {
                var n = Regex.Match(m.Value, "name=\"([^\"]*)\""); var v = Regex.Match(m.Value, "value=\"([^\"]*)\"");
                if (n.Success) f[n.Groups[1].Value] = v.Success ? WebUtility.HtmlDecode(v.Groups[1].Value) : "";
            }
            foreach (Match m in Regex.Matches(page, "<select name=\"([^\"]*)\"[^>]*>(.*?)</select>", RegexOptions.Singleline))
            {
                var o = Regex.Match(m.Groups[2].Value, "selected=\"selected\" value=\"([^\"]*)\"");
                if (!o.Success) o = Regex.Match(m.Groups[2].Value, "value=\"([^\"]*)\"");
                if (o.Success) f[m.Groups[1].Value] = WebUtility.HtmlDecode(o.Groups[1].Value);
            }
            var kind = ev.Substring(0, 4); var name = ev.Substring(4);
            if (kind == "lnk:") { f["__EVENTTARGET"] = name; f["__EVENTARGUMENT"] = ""; }
            else if (kind == "img:") { f[name + ".x"] = "1"; f[name + ".y"] = "1"; }
            else f[name] = "x";
            for (var i = 0; i + 1 < fields.Length; i += 2) f[fields[i]] = fields[i + 1];
            var action = WebUtility.HtmlDecode(Regex.Match(page, "<form[^>]*action=\"([^\"]*)\"").Groups[1].Value);
            var url = new Uri(new Uri("http://h" + pagePath), action).PathAndQuery;
            return c.Post(url, string.Join("&", f.Select(kv => Uri.EscapeDataString(kv.Key) + "=" + Uri.EscapeDataString(kv.Value))));
        }

        /// <summary>The name of the first control whose name ends in id after the text (a row's button).</summary>
        public static string After(string page, string text, string id)
        {
            var at = page.IndexOf(text, StringComparison.Ordinal);
            var m = new Regex("(?:name=\"|__doPostBack\\(&#39;)([^\"&]*\\$" + id + ")[\"&]").Match(page, at);
            return m.Groups[1].Value;
        }

        /// <summary>The href of the link with that id, as a path of the site.</summary>
        public static string Link(string pagePath, string page, string id)
        {
            var href = WebUtility.HtmlDecode(Regex.Match(page, "id=\"" + id + "\" href=\"([^\"]*)\"").Groups[1].Value);
            return new Uri(new Uri("http://h" + pagePath), href).PathAndQuery;
        }
    }
}
