// Host glue for serving the site under fastcgi-mono-server4 (no IIS here).
// - Every facility folder /Hotel/NNNN/ is served by the template pages of /Hotel/_0000/ (and its
//   data.aspx by /Hotel/_data/data.aspx) while Request.Path keeps /Hotel/NNNN/..., which the pages
//   read the facility id from (index.cs, girls.aspx.cs ...). A facility's own files, if present on
//   disk under /Hotel/NNNN/, win.
// - The pages of the second root namespace (src/Torlato/Mitetor/User) are served at the same
//   virtual paths as if they lay under the site root (e.g. /Hotel/GiriGiri/LimitPopupShow.aspx).
// - The member sign-in stand-in (stubs/MemberLogin) is served at /Common/Login/.
using System;
using System.Collections;
using System.IO;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Caching;
using System.Web.Hosting;

[assembly: PreApplicationStartMethod(typeof(Starts.Mitetor.Host.SitePathProvider), "AppInitialize")]

namespace Starts.Mitetor.Host
{
	public class SitePathProvider : VirtualPathProvider
	{
		static readonly Regex FacilityFolder = new Regex(@"^/hotel/\d{4}/", RegexOptions.IgnoreCase);
		static readonly Regex FacilityDir = new Regex(@"^/hotel/\d{4}/?$", RegexOptions.IgnoreCase);
		readonly string siteRoot;
		readonly string overlayRoot;
		readonly string loginRoot;

		public static void AppInitialize()
		{
			HostingEnvironment.RegisterVirtualPathProvider(new SitePathProvider());
		}

		public SitePathProvider()
		{
			siteRoot = HostingEnvironment.ApplicationPhysicalPath;
			overlayRoot = Path.GetFullPath(Path.Combine(siteRoot, "../../../Torlato/Mitetor/User"));
			loginRoot = Path.GetFullPath(Path.Combine(siteRoot, "../../../../stubs/MemberLogin"));
		}

		// The physical file that serves a virtual path, or null.
		string Resolve(string virtualPath)
		{
			string rel = VirtualPathUtility.ToAppRelative(virtualPath).TrimStart('~');
			string own = Physical(siteRoot, rel);
			if (File.Exists(own)) return null;   // the default provider serves it
			if (FacilityFolder.IsMatch(rel))
			{
				string rest = rel.Substring(12);
				string tmpl = rest.Equals("data.aspx", StringComparison.OrdinalIgnoreCase) ? "/Hotel/_data/data.aspx" : "/Hotel/_0000/" + rest;
				string f = Physical(siteRoot, tmpl);
				if (File.Exists(f)) return f;
			}
			if (rel.StartsWith("/Common/Login/", StringComparison.OrdinalIgnoreCase))
			{
				string l = Physical(loginRoot, rel.Substring(14));
				if (File.Exists(l)) return l;
			}
			string o = Physical(overlayRoot, rel);
			return File.Exists(o) ? o : null;
		}

		static string Physical(string root, string rel)
		{
			return Path.Combine(root, rel.TrimStart('/').Replace('/', Path.DirectorySeparatorChar));
		}

		public override bool FileExists(string virtualPath)
		{
			return Resolve(virtualPath) != null || Previous.FileExists(virtualPath);
		}

		public override VirtualFile GetFile(string virtualPath)
		{
			string f = Resolve(virtualPath);
			return f != null ? new PhysicalVirtualFile(virtualPath, f) : Previous.GetFile(virtualPath);
		}

		public override bool DirectoryExists(string virtualDir)
		{
			string rel = VirtualPathUtility.ToAppRelative(virtualDir).TrimStart('~');
			return FacilityDir.IsMatch(rel) || Directory.Exists(Physical(overlayRoot, rel)) || Previous.DirectoryExists(virtualDir);
		}

		public override CacheDependency GetCacheDependency(string virtualPath, IEnumerable virtualPathDependencies, DateTime utcStart)
		{
			return null;
		}

		class PhysicalVirtualFile : VirtualFile
		{
			readonly string path;
			public PhysicalVirtualFile(string virtualPath, string path) : base(virtualPath) { this.path = path; }
			public override Stream Open() { return File.OpenRead(path); }
		}
	}
}
