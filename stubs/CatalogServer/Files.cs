// Stand-in for the distributor's web files: uploads/<storage>/html|rpt|img/..., downloads/...,
// the photos by guid (the ImageUrlFormat setting: images/<guid>) and the settings files of GetFile,
// all from data/files/. "{server}" in text files becomes this server's base URL.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;

namespace CatalogServer
{
	public static class Files
	{
		/// <summary>Photos stored by commands (admin uploads), by guid; looked up before data/files/photos.</summary>
		internal static readonly Dictionary<Guid, byte[]> photos = new Dictionary<Guid, byte[]> ();

		public static void SetPhoto (Guid guid, byte[] data)
		{
			lock (photos)
				photos [guid] = data;
		}

		/// <summary>The bytes of a photo, or null.</summary>
		public static byte[] GetPhoto (Guid guid)
		{
			lock (photos)
				if (photos.TryGetValue (guid, out var data))
					return data;
			var file = Directory.GetFiles (Root ("photos"), guid.ToString ("D") + ".*").FirstOrDefault ();
			return file == null ? null : File.ReadAllBytes (file);
		}

		static string Root (params string[] parts) => Path.Combine (new[] { Store.Root, "data", "files" }.Concat (parts).ToArray ());

		/// <summary>GetFile: data/files/&lt;storage&gt;/&lt;relativePath&gt; (e.g. \settings\settings.txt), or null.</summary>
		public static byte[] SettingsFile (string storage, string relativePath)
		{
			var parts = new[] { storage }.Concat (relativePath.Split (new[] { '\\', '/' }, StringSplitOptions.RemoveEmptyEntries)).ToArray ();
			return parts.Any (p => p == "..") ? null : Read (Root (parts));
		}

		static byte[] Read (string file)
		{
			if (!File.Exists (file))
				return null;
			var ext = Path.GetExtension (file).ToLowerInvariant ();
			if (ext != ".txt" && ext != ".html" && ext != ".xml")
				return File.ReadAllBytes (file);
			return Encoding.UTF8.GetBytes (File.ReadAllText (file).Replace ("{server}", Server.BaseUrl));
		}

		public static void Handle (HttpListenerContext ctx)
		{
			var parts = ctx.Request.Url.AbsolutePath.Split (new[] { '/' }, StringSplitOptions.RemoveEmptyEntries).Select (Uri.UnescapeDataString).ToArray ();
			byte[] data = null;
			if (parts.Length == 2 && parts [0] == "images" && Guid.TryParse (Path.GetFileNameWithoutExtension (parts [1]), out var guid))
				data = GetPhoto (guid);
			else if (parts.Length > 1 && (parts [0] == "uploads" || parts [0] == "downloads") && !parts.Contains (".."))
				data = Read (parts [0] == "uploads" ? Root (parts.Skip (1).ToArray ()) : Root (parts));
			if (data == null) {
				ctx.Response.StatusCode = 404;
				return;
			}
			var ext = Path.GetExtension (parts.Last ()).ToLowerInvariant ();
			Server.Send (ctx, data, ext == ".html" ? "text/html; charset=utf-8" : ext == ".xml" ? "text/xml; charset=utf-8" : ext == ".txt" ? "text/plain; charset=utf-8"
				: ext == ".png" ? "image/png" : ext == ".zip" ? "application/zip" : parts [0] == "images" ? "image/png" : "application/octet-stream");
		}
	}
}
