// Stand-in for the distributor's AppServer (AppServer02/EpcLite2.ashx), the server side of
// SolroRel.AppServer.Client's DataRequestProxy: a protobuf DataRequest by GET ?q= or gzipped POST;
// the reply is the StreamHelper DataSet, gzipped and AES-encrypted with the key derived from the
// zg-request-id header.
using System;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Security.Cryptography;
using System.Text;
using SolroRel.AppServer.Client;

namespace CatalogServer
{
	public static class AppServer
	{
		public static void Handle (HttpListenerContext ctx)
		{
			var requestId = Guid.Parse (ctx.Request.Headers ["zg-request-id"]);
			byte[] payload;
			try {
				DataRequest req;
				if (ctx.Request.HttpMethod == "POST") {
					req = new DataRequest ();
					using (var gz = new GZipStream (new MemoryStream (Server.ReadBody (ctx.Request)), CompressionMode.Decompress))
						req.ReadFromStream (gz);
				} else
					req = DataRequest.FromQueryStringValue (ctx.Request.QueryString ["q"]);
				var c = new Call { Storage = req.Storage, Method = req.Method };
				var args = new System.Collections.Generic.List<object> ();
				foreach (var p in req.Parameters) {
					var v = p.GetTypedValue ();
					c.Named [p.Name] = v;
					if (string.Equals (p.Name, "SessionGuid", StringComparison.OrdinalIgnoreCase) && v is Guid s)
						c.SessionGuid = s;
					else if (string.Equals (p.Name, "ZgUserGuid", StringComparison.OrdinalIgnoreCase) && v is Guid u)
						c.ZgUserGuid = u;
					else
						args.Add (v);
				}
				c.Args = args.ToArray ();
				using (var ms = new MemoryStream ()) {
					using (var gz = new GZipStream (ms, CompressionMode.Compress))
						StreamHelper.SerializeDataSet (gz, Server.AsDataSet (Server.Execute (c)));
					payload = ms.ToArray ();
				}
			} catch (Exception e) {
				if (!(e is CommandException))
					Console.Error.WriteLine ("AppServer: " + e);
				ctx.Response.Headers ["zg-response-type"] = "error";
				Server.Send (ctx, Encoding.UTF8.GetBytes (e.Message), "text/plain; charset=utf-8");
				return;
			}
			using (var md5 = MD5.Create ())
			using (var aes = Aes.Create ())
			using (var ms = new MemoryStream ()) {
				aes.Key = new Rfc2898DeriveBytes (requestId.ToByteArray (), md5.ComputeHash (requestId.ToByteArray ()), 3).GetBytes (32);
				aes.GenerateIV ();
				ms.Write (aes.IV, 0, 16);
				using (var cs = new CryptoStream (ms, aes.CreateEncryptor (), CryptoStreamMode.Write))
					cs.Write (payload, 0, payload.Length);
				Server.Send (ctx, ms.ToArray (), "application/octet-stream");
			}
		}
	}
}
