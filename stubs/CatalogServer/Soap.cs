// Stand-in for the distributor's SOAP 1.1 service DataServiceExt (contract namespace http://zerog.gr/):
// GetData, GetValue, Execute, GetFile and ClearCache. Reply members are in http://dataservice.example/,
// the namespace of the program's DataResponse/SimpleResponse; errors go in ErrDescription.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml;
using System.Xml.Linq;

namespace CatalogServer
{
	public static class Soap
	{
		static readonly XNamespace Env = "http://schemas.xmlsoap.org/soap/envelope/", Op = "http://zerog.gr/",
			Dt = "http://dataservice.example/", Xsi = "http://www.w3.org/2001/XMLSchema-instance";
		/// <summary>GetData replies kept by storage, command and the caller's cache key until ClearCache or expiry.</summary>
		internal static readonly Dictionary<string, Tuple<DateTime, byte[]>> cache = new Dictionary<string, Tuple<DateTime, byte[]>> ();

		public static void Handle (HttpListenerContext ctx)
		{
			var body = XDocument.Load (new MemoryStream (Server.ReadBody (ctx.Request))).Root.Element (Env + "Body").Elements ().First ();
			string op = body.Name.LocalName, storage = (string)body.Element (Op + "storage") ?? "";
			XElement result;
			if (op == "ClearCache") {
				lock (cache)
					foreach (var k in cache.Keys.Where (k => k.StartsWith (storage + "|")).ToList ())
						cache.Remove (k);
				result = null;
			} else if (op == "GetFile") {
				var file = Files.SettingsFile (storage, (string)body.Element (Op + "relativePath"));
				result = file == null ? Reply (null, "File not found") : Reply (Convert.ToBase64String (Server.GZip (file)), null);
			} else {
				var args = body.Element (Op + "args")?.Elements ().Select (Value).ToArray () ?? new object[0];
				var c = new Call { Storage = storage, Method = (string)body.Element (Op + "method"), Args = args };
				if (args.Length >= 2 && args [0] is Guid s && args [1] is Guid u) {
					c.SessionGuid = s;
					c.ZgUserGuid = u;
					c.Args = args.Skip (2).ToArray ();
				}
				string cacheKey = (string)body.Element (Op + "cacheKey") ?? "", key = storage + "|" + c.Method + "|" + cacheKey;
				bool cacheable = ((int?)body.Element (Op + "cacheDurationMinutes") ?? 0) > 0 && cacheKey != "";
				try {
					if (op == "GetData") {
						byte[] data = null;
						lock (cache)
							if (cacheable && cache.TryGetValue (key, out var hit) && hit.Item1 > DateTime.Now)
								data = hit.Item2;
						if (data == null) {
							data = Server.CompressDataSet (Server.AsDataSet (Server.Execute (c)));
							if (cacheable)
								lock (cache)
									cache [key] = Tuple.Create (DateTime.Now.AddMinutes ((int)body.Element (Op + "cacheDurationMinutes")), data);
						}
						result = Reply (Convert.ToBase64String (data), null);
					} else
						result = Reply (Server.AsText (Server.Execute (c)), null);
				} catch (Exception e) {
					if (!(e is CommandException))
						Console.Error.WriteLine (c.Method + ": " + e);
					result = Reply (null, e.Message);
				}
			}
			var doc = new XElement (Env + "Envelope", new XAttribute (XNamespace.Xmlns + "s", Env),
				new XElement (Env + "Body", new XElement (Op + (op + "Response"), result == null ? null : new XElement (Op + (op + "Result"), result.Elements ()))));
			Server.Send (ctx, Encoding.UTF8.GetBytes (doc.ToString (SaveOptions.DisableFormatting)), "text/xml; charset=utf-8");
		}

		static XElement Reply (string data, string error)
		{
			return new XElement ("r", data == null ? null : new XElement (Dt + "Data", data),
				new XElement (Dt + "Success", error == null ? "true" : "false"), new XElement (Dt + "ErrCode", error == null ? 0 : 1),
				error == null ? null : new XElement (Dt + "ErrDescription", error));
		}

		/// <summary>One &lt;anyType&gt; argument, typed by its xsi:type.</summary>
		static object Value (XElement e)
		{
			if ((string)e.Attribute (Xsi + "nil") == "true")
				return null;
			var type = ((string)e.Attribute (Xsi + "type") ?? "string").Split (':').Last ();
			var s = e.Value;
			switch (type) {
			case "ArrayOfAnyType": return e.Elements ().Select (Value).ToArray ();
			case "int": return int.Parse (s, CultureInfo.InvariantCulture);
			case "long": return long.Parse (s, CultureInfo.InvariantCulture);
			case "short": return short.Parse (s, CultureInfo.InvariantCulture);
			case "unsignedByte": return byte.Parse (s, CultureInfo.InvariantCulture);
			case "boolean": return XmlConvert.ToBoolean (s);
			case "decimal": return decimal.Parse (s, CultureInfo.InvariantCulture);
			case "double": return XmlConvert.ToDouble (s);
			case "float": return XmlConvert.ToSingle (s);
			case "dateTime": return XmlConvert.ToDateTime (s, XmlDateTimeSerializationMode.RoundtripKind);
			case "base64Binary": return Convert.FromBase64String (s);
			case "guid": return Guid.Parse (s);
			default: return s;
			}
		}
	}
}
