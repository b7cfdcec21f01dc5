// Stand-in for the distributor's RemoteDataHandler.ashx: a form POST (st, method, g = session guid,
// digest, and the command's own @fields); the reply is the compressed XML DataSet.
using System;
using System.Linq;
using System.Net;
using System.Text;
using System.Web;

namespace CatalogServer
{
	public static class RemoteHandler
	{
		static readonly string[] Fixed = { "st", "method", "g", "digest" };

		public static void Handle (HttpListenerContext ctx)
		{
			var form = HttpUtility.ParseQueryString (Encoding.UTF8.GetString (Server.ReadBody (ctx.Request)));
			var c = new Call { Storage = form ["st"], Method = form ["method"] };
			Guid.TryParse (form ["g"], out c.SessionGuid);
			foreach (var k in form.AllKeys.Where (k => k != null && !Fixed.Contains (k)))
				c.Named [k] = form [k];
			c.Args = c.Named.Values.ToArray ();
			byte[] reply;
			try {
				reply = Server.CompressDataSet (Server.AsDataSet (Server.Execute (c)));
			} catch (CommandException e) {
				ctx.Response.StatusCode = 500;
				ctx.Response.StatusDescription = e.Message.Replace ('\r', ' ').Replace ('\n', ' ');
				return;
			}
			Server.Send (ctx, reply, "application/octet-stream");
		}
	}
}
