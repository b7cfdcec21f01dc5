// Stand-in for the distributor's servers: one HttpListener on 127.0.0.1 serving the SOAP
// DataServiceExt, the AppServer, the RemoteDataHandler and the static files, over data/.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Serialization;

namespace CatalogServer
{
	public static class Server
	{
		static HttpListener listener;
		/// <summary>This server's base URL, "http://127.0.0.1:port/": replaces "{server}" in the data and files.</summary>
		public static string BaseUrl = "";
		/// <summary>The day the demo data is dated on; at start every date moves so this day becomes today.</summary>
		static readonly DateTime DataDate = new DateTime (2024, 6, 30);

		public static void Main (string[] args)
		{
			Start (args.Length > 0 ? int.Parse (args [0]) : 8080, AppDomain.CurrentDomain.BaseDirectory);
			Console.WriteLine ("CatalogServer listening on " + BaseUrl);
			Thread.Sleep (Timeout.Infinite);
		}

		/// <summary>Loads data/ under root and returns once http://127.0.0.1:port/ is listening.</summary>
		public static void Start (int port, string root)
		{
			BaseUrl = "http://127.0.0.1:" + port + "/";
			Store.Load (root);
			Soap.cache.Clear ();
			Files.photos.Clear ();
			var days = DateTime.Today - DataDate;
			foreach (DataTable t in Store.Data.Tables)
				foreach (DataColumn col in t.Columns)
					foreach (DataRow r in t.Rows) {
						if (r [col] is string s && s.Contains ("{server}"))
							r [col] = s.Replace ("{server}", BaseUrl);
						else if (r [col] is DateTime d)
							r [col] = d + days;
					}
			Store.Data.AcceptChanges ();
			listener = new HttpListener ();
			listener.Prefixes.Add (BaseUrl);
			listener.Start ();
			new Thread (Listen) { IsBackground = true }.Start (listener);
		}

		public static void Stop ()
		{
			var l = listener;
			listener = null;
			l?.Close ();
		}

		static void Listen (object state)
		{
			var l = (HttpListener)state;
			while (l.IsListening) {
				HttpListenerContext ctx;
				try {
					ctx = l.GetContext ();
				} catch (Exception) {
					return;
				}
				new Thread (() => Handle (ctx)) { IsBackground = true }.Start ();
			}
		}

		static void Handle (HttpListenerContext ctx)
		{
			var path = ctx.Request.Url.AbsolutePath;
			// One request a connection.
			ctx.Response.KeepAlive = false;
			try {
				if (path.EndsWith ("/DataServiceExt.asmx", StringComparison.OrdinalIgnoreCase))
					Soap.Handle (ctx);
				else if (path.EndsWith (".ashx", StringComparison.OrdinalIgnoreCase) && path.IndexOf ("RemoteDataHandler", StringComparison.OrdinalIgnoreCase) >= 0)
					RemoteHandler.Handle (ctx);
				else if (path.EndsWith (".ashx", StringComparison.OrdinalIgnoreCase))
					AppServer.Handle (ctx);
				else
					Files.Handle (ctx);
			} catch (Exception e) {
				Console.Error.WriteLine (path + ": " + e);
				try {
					ctx.Response.StatusCode = 500;
					ctx.Response.StatusDescription = OneLine (e.Message);
				} catch (Exception) {
				}
			}
			try {
				ctx.Response.Close ();
			} catch (Exception) {
			}
		}

		static string OneLine (string s) => s.Replace ('\r', ' ').Replace ('\n', ' ');

		/// <summary>Runs one command on the store (one at a time), with the caller's session row bound.</summary>
		public static object Execute (Call c)
		{
			lock (Store.Data) {
				foreach (DataRow r in Store.Table ("Sessions").Rows)
					if (r ["SessionGuid"] is Guid g && g == c.SessionGuid) {
						c.Session = r;
						r ["LastActivity"] = DateTime.Now;
						if (c.ZgUserGuid == Guid.Empty && r ["ZgUserGuid"] is Guid u)
							c.ZgUserGuid = u;
					}
				var res = Commands.Run (c);
				Store.Data.AcceptChanges ();
				return res;
			}
		}

		/// <summary>A DataSet for any command result: a scalar becomes a 1x1 table.</summary>
		public static DataSet AsDataSet (object res)
		{
			if (!(res is DataSet ds)) {
				var t = new DataTable ("Result");
				t.Columns.Add ("Value", res?.GetType () ?? typeof(string));
				t.Rows.Add (res);
				ds = Store.Reply (t);
			}
			ds.AcceptChanges ();
			return ds;
		}

		/// <summary>A scalar for any command result: a DataSet gives its first cell.</summary>
		public static string AsText (object res)
		{
			if (res is DataSet ds)
				return ds.Tables.Count > 0 && ds.Tables [0].Rows.Count > 0 ? Convert.ToString (ds.Tables [0].Rows [0] [0]) : "";
			return Convert.ToString (res, System.Globalization.CultureInfo.InvariantCulture);
		}

		public static byte[] GZip (byte[] data)
		{
			using (var ms = new MemoryStream ()) {
				using (var gz = new GZipStream (ms, CompressionMode.Compress))
					gz.Write (data, 0, data.Length);
				return ms.ToArray ();
			}
		}

		/// <summary>The program's Compression format of a DataSet: GZip of its XmlSerializer XML (schema included).</summary>
		public static byte[] CompressDataSet (DataSet ds)
		{
			using (var ms = new MemoryStream ()) {
				new XmlSerializer (typeof(DataSet)).Serialize (ms, ds);
				return GZip (ms.ToArray ());
			}
		}

		public static void Send (HttpListenerContext ctx, byte[] body, string contentType)
		{
			ctx.Response.ContentType = contentType;
			ctx.Response.ContentLength64 = body.Length;
			if (ctx.Request.HttpMethod != "HEAD")
				ctx.Response.OutputStream.Write (body, 0, body.Length);
		}

		public static byte[] ReadBody (HttpListenerRequest req)
		{
			using (var ms = new MemoryStream ()) {
				req.InputStream.CopyTo (ms);
				return ms.ToArray ();
			}
		}
	}
}
