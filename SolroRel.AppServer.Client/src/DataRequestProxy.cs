/*
 * Sends DataRequests over HTTP to one URL and returns DataSets, DataTables, scalar text or a
 * completion flag. Each call signs the request with headers built from a fresh Guid, and that same
 * Guid derives the AES key that decrypts the response. The response's first 16 bytes are the IV,
 * and the rest is encrypted gzip data. GET places the protobuf request in the q query parameter,
 * while POST sends it gzip-compressed in the body. A zg-response-type error header turns the body
 * text into an exception, and the Try wrappers rethrow every failure as a plain Exception.
 */
using System;
using System.Collections.Generic;
using System.Data;
using ProtoBuf.Data;
using ProtoBuf;
using System.IO;
using System.Web;
using System.Text;
using System.Security.Cryptography;
using System.Net;
using System.IO.Compression;

namespace SolroRel.AppServer.Client
{
	public class DataRequestProxy
	{
		private string _url = "";

		public DataRequestProxy (string url)
		{
			this._url = url;
		}
			
		public DataSet GetDataSet (string storage, string command, object[] args)
		{
			// An empty key with duration 0 means no caching, since ContainsCacheInfo needs a
			// positive duration.
			return this.GetDataSet (storage, command, args, "", 0);
		}

		public DataSet GetDataSet (string storage, string command, object[] args, string cacheKey, int cacheDuration)
		{
			DataRequest req = new DataRequest () {				
				Storage = storage,
				Method = command,
				CacheKey = cacheKey,
				CacheDuration = cacheDuration,
				MethodType = DataMethodType.DataSet
			};
			req.Parameters.FillWithValues (args);
			return this.GetDataSet (req);
		}

		public DataSet GetDataSet (DataRequest req)
		{
			// MethodType is forced here because FastLoadData picks the deserializer from it; any
			// value the caller set is overwritten.
			req.MethodType = DataMethodType.DataSet;
			return (DataSet)this.TryFastLoadData (req);
		}

		/// <summary>
		/// GET streams the decrypted response straight into the result, while POST buffers the
		/// whole decrypted response first. DELETE is rejected before any network call.
		/// </summary>
		public DataSet GetDataSet (DataRequest req, HttpVerb verb)
		{
			if (verb == HttpVerb.DELETE)
				throw new NotSupportedException ();

			req.MethodType = DataMethodType.DataSet;

			if (verb == HttpVerb.GET)
				return (DataSet)this.TryFastLoadData (req);

			using (MemoryStream ms = new MemoryStream(this.TryDownloadResponse (verb, req))) {
				return StreamHelper.DeserializeDataSet (ms);
			}
		}

		#region DataTable
	
		public DataTable GetDataTable (string storage, string command, object[] args)
		{
			return this.GetDataTable (storage, command, args, "", 0);
		}

		public DataTable GetDataTable (string storage, string command, object[] args, string cacheKey, int cacheDuration)
		{
			DataRequest req = new DataRequest () {				
				Storage = storage,
				Method = command,
				CacheKey = cacheKey,
				CacheDuration = cacheDuration,
				MethodType = DataMethodType.DataTable
			};
			req.Parameters.FillWithValues (args);
			return this.GetDataTable (req);
		}

		public DataTable GetDataTable (DataRequest req)
		{
			req.MethodType = DataMethodType.DataTable;
			return (DataTable)this.TryFastLoadData (req);
		}

		public DataTable GetDataTable (DataRequest req, HttpVerb verb)
		{
			if (verb == HttpVerb.DELETE)
				throw new NotSupportedException ();

			req.MethodType = DataMethodType.DataTable;

			if (verb == HttpVerb.GET)
				return (DataTable)this.TryFastLoadData (req);

			using (MemoryStream ms = new MemoryStream(this.TryDownloadResponse (verb, req))) {
				DataTable res = new DataTable ();

				using (IDataReader reader = DataSerializer.Deserialize (ms)) {
					res.Load (reader);
				}

				return res;
			}
		}

		public string GetValue (string storage, string command, object[] args)
		{
			return this.GetValue (storage, command, args, "", 0);
		}

		public string GetValue (string storage, string command, object[] args, string cacheKey, int cacheDuration)
		{
			DataRequest req = new DataRequest () {				
				Storage = storage,
				Method = command,
				CacheKey = cacheKey,
				CacheDuration = cacheDuration,
				MethodType = DataMethodType.Scalar
			};
			req.Parameters.FillWithValues (args);
			return this.GetValue (req);
		}

		public string GetValue (DataRequest req)
		{
			// Scalar results default to GET, and the decrypted bytes are decoded as UTF-8 text.
			return this.GetValue (req, HttpVerb.GET);
		}

		/// <summary>
		/// Unlike the DataSet and DataTable paths, MethodType is not set here, so the caller's
		/// request decides it.
		/// </summary>
		public string GetValue (DataRequest req, HttpVerb verb)
		{
			if (verb == HttpVerb.DELETE)
				throw new NotSupportedException ();

			byte[] result = TryDownloadResponse (verb, req);
			return Encoding.UTF8.GetString (result);
		}

		#endregion

		public bool Execute (string storage, string command, object[] args)
		{
			DataRequest req = new DataRequest () {				
				Storage = storage,
				Method = command,
				CacheKey = "",
				CacheDuration = 0,
				MethodType = DataMethodType.NonQuery
			};
			req.Parameters.FillWithValues (args);
			return this.Execute (req);			
		}

		/// <summary>
		/// Always posts and returns true. A failure surfaces only as an exception from
		/// TryDownloadResponse, and the decrypted response is discarded.
		/// </summary>
		public bool Execute (DataRequest req)
		{
			TryDownloadResponse (HttpVerb.POST, req);
			return true;
		}

		/// <summary>
		/// The request id doubles as the digest salt; its 16 bytes meet GenerateDigest's minimum.
		/// The same id must later be used to decrypt the response.
		/// </summary>
		private void AddHeaders (WebClient cli, DataRequest req, Guid requestId)
		{
			cli.Headers.Add ("zg-request-type", "data-request");
			cli.Headers.Add ("zg-request-id", requestId.ToString ());
			cli.Headers.Add ("zg-digest", req.GenerateDigest (requestId.ToByteArray ()).ToString ());
		}

		/// <summary>
		/// Batch variant: marks the request as data-request-ext and signs it with the combined
		/// digest of all requests.
		/// </summary>
		private void AddHeaders (WebClient cli, DataRequest[] req, Guid requestId)
		{
			cli.Headers.Add ("zg-request-type", "data-request-ext");
			cli.Headers.Add ("zg-request-id", requestId.ToString ());
			cli.Headers.Add ("zg-digest", DataRequest.GenerateDigest (req, requestId.ToByteArray ()).ToString ());
		}

		#region private backend 
		/// <summary>
		/// Rewraps failures as a plain Exception. An HTTP error that has a response carries its
		/// status description, and other failures keep only their message, so callers never see
		/// WebException or the original type.
		/// </summary>
		private byte[] TryDownloadResponse (HttpVerb verb, DataRequest req)
		{
			try {
				return this.DownloadResponse (verb, req);
			} catch (WebException e) {
				if (e.Response == null)
					throw new Exception (e.Message);

				throw new Exception (((HttpWebResponse)e.Response).StatusDescription);
			} catch (Exception e) {
				throw new Exception (e.Message);
			}
		}

		private byte[] DownloadResponse (HttpVerb verb, DataRequest req)
		{
			// A new id per call gives each response its own decryption key.
			Guid requestId = Guid.NewGuid ();
			// A verb other than GET or POST leaves result null, and TransformResponseData then
			// fails when building its MemoryStream.
			byte[] result = null;

			// perfrom a simple GET call
			if (verb == HttpVerb.GET) {
				using (MyWebClient cli = new MyWebClient(req.Timeout)) {
					// add request headers 
					this.AddHeaders (cli, req, requestId);

					cli.QueryString.Add ("q", req.ToQueryStringValue ());
					result = cli.DownloadData (this._url);

					// test the response
					if (cli.ResponseHeaders ["zg-response-type"] == "error") {
						// Error responses are plain UTF-8 text and are checked before any
						// decryption.
						throw new Exception (Encoding.UTF8.GetString (result));
					}
				}
			}

			// peform a POST call
			if (verb == HttpVerb.POST) {
				byte[] data = null;

				using (MemoryStream ms = new MemoryStream()) {

					// The gzip stream must be disposed before ms.ToArray so its final block and
					// footer reach ms.
					using (GZipStream gziped = new GZipStream(ms, CompressionMode.Compress)) {
						req.WriteToStream (gziped);
					}

					data = ms.ToArray ();
				}

				using (MyWebClient cli = new MyWebClient(req.Timeout)) {
					// add request headers 
					this.AddHeaders (cli, req, requestId);

					result = cli.UploadData (this._url, "POST", data);

					// test the response
					if (cli.ResponseHeaders ["zg-response-type"] == "error") {
						throw new Exception (Encoding.UTF8.GetString (result));
					}
				}
			}

			// FINISH

			return TransformResponseData (result, requestId);
		}

		private byte[] TransformResponseData (byte[] responseData, Guid requestId)
		{			
			// get 3 times hashed key
			// 1. hash the guid
			// 2. create rfc2898 with iv and first hash
			// 3. last hash takes the key from rfc2898 derive bytes
			MD5 md5 = new MD5CryptoServiceProvider();
			// Derives the key with Rfc2898DeriveBytes (PBKDF2 with HMAC-SHA1), using the request
			// id bytes as password, their MD5 as salt and 3 iterations. Taking 32 bytes gives an
			// AES-256 key, so the Guid sent in zg-request-id alone determines the key.
			Rfc2898DeriveBytes rfc2898 = new Rfc2898DeriveBytes (requestId.ToByteArray (), md5.ComputeHash (requestId.ToByteArray ()),
				                             3);
			md5.Dispose ();

			Aes enc = Aes.Create ();
			byte[] iv = new byte[16];

			enc.Key = rfc2898.GetBytes (32);




			using(MemoryStream ms = new MemoryStream(responseData)){
				using (MemoryStream os = new MemoryStream()) {
					// Reading the 16-byte IV advances the stream, so the CryptoStream starts at
					// the ciphertext.
					ms.Read (iv, 0, 16);
					enc.IV = iv;


					// Decrypts and then gunzips, so the payload must have been compressed before
					// encryption. Aes.Create defaults to CBC with PKCS7 padding.
					using (CryptoStream cs = new CryptoStream(ms, enc.CreateDecryptor(), CryptoStreamMode.Read)) {
						using (GZipStream ds = new GZipStream(cs, CompressionMode.Decompress)) {
							ds.CopyTo (os);
						}

						return os.ToArray ();
					}
				}				
			}
		}
		#endregion

		#region FastLoad data - only GET
		/// <summary>
		/// Same exception rewrapping as TryDownloadResponse, for the streaming GET path.
		/// </summary>
		private object TryFastLoadData (DataRequest req)
		{
			try {
				return this.FastLoadData (req);
			} catch (WebException e) {
				if (e.Response == null)
					throw new Exception (e.Message);

				throw new Exception (((HttpWebResponse)e.Response).StatusDescription);
			} catch (Exception e) {
				throw new Exception (e.Message);
			}
		}

		private object FastLoadData (DataRequest req)
		{
			// Key derivation matches TransformResponseData; the two must stay identical for GET
			// and POST responses to decrypt alike.
			Guid requestId = Guid.NewGuid ();
			// get 3 times hashed key
			// 1. hash the guid
			// 2. create rfc2898 with iv and first hash
			// 3. last hash takes the key from rfc2898 derive bytes
			MD5 md5 = new MD5CryptoServiceProvider();
			Rfc2898DeriveBytes rfc2898 = new Rfc2898DeriveBytes (requestId.ToByteArray (), md5.ComputeHash (requestId.ToByteArray ()),
				                             3);
			md5.Dispose ();

			Aes enc = Aes.Create ();
			byte[] iv = new byte[16];

			enc.Key = rfc2898.GetBytes (32);

			using (MyWebClient cli = new MyWebClient(req.Timeout)) {
				// add request headers 
				this.AddHeaders (cli, req, requestId);

				cli.QueryString.Add ("q", req.ToQueryStringValue ());

				byte[] responseData = null;

				try {
					responseData = cli.DownloadData (this._url);
				} catch (Exception e) {
					throw e;
				}


				// test the response
				if (cli.ResponseHeaders ["zg-response-type"] == "error") {
					throw new Exception (Encoding.UTF8.GetString (responseData));
				}

				// Unlike TransformResponseData, the result is deserialized straight from the
				// decrypting, decompressing stream without first copying it to a buffer.
				using(MemoryStream ms = new MemoryStream(responseData)){
					ms.Read (iv, 0, 16);
					enc.IV = iv;


					using (CryptoStream cs = new CryptoStream(ms, enc.CreateDecryptor(), CryptoStreamMode.Read)) {

						using (GZipStream ds = new GZipStream(cs, CompressionMode.Decompress)) {
							// Only DataSet and DataTable are handled; any other MethodType falls
							// through, and the method returns null.
							if (req.MethodType == DataMethodType.DataSet) {
								// return and exit from method all the way back to the caller
								return StreamHelper.DeserializeDataSet (ds);
							}
							if (req.MethodType == DataMethodType.DataTable) {
								DataTable res = new DataTable ();

								using (IDataReader reader = DataSerializer.Deserialize (ds)) {
									res.Load (reader);
								}

								// return and exit from method all the way back to the caller
								return res;
							}
						}
					}
				}
			}
			return null;
		}
		#endregion

		#region EXPERIMENTAL - execute several requests all togeter  - NOT USED 
		/// <summary>
		/// Not used  currently!
		/// </summary>
		/// <param name="req">DataRequest[].</param>
		private byte[] DownloadResponse (DataRequest[] req)
		{
			// Builds one gzip-compressed protobuf body from the whole array and signs it with the
			// combined digest. The response is decrypted like a single request's.
			Guid requestId = Guid.NewGuid ();
			byte[] result = null;



			byte[] data = null;

			using (MemoryStream ms = new MemoryStream()) {

				using (GZipStream gziped = new GZipStream(ms, CompressionMode.Compress)) {
					Serializer.Serialize (gziped, req);
				}

				data = ms.ToArray ();
			}


			using (MyWebClient cli = new MyWebClient()) {
				// add request headers 
				this.AddHeaders (cli, req, requestId);

				result = cli.UploadData (this._url, "POST", data);

				// test the response
				if (cli.ResponseHeaders ["zg-response-type"] == "error") {
					throw new Exception (Encoding.UTF8.GetString (result));
				}
			}


			// FINISH - IF THE SERVER REQUEST THROWED AN EXCEPTION, THE CLIENT SIDE HAS ALREADY RECEIVED THE ERROR
			// IN THE RESPONSE HEADER

			return TransformResponseData (result, requestId);
		}
		#endregion

		/// <summary>
		/// Applies a positive timeout in seconds as milliseconds to both Timeout and
		/// ReadWriteTimeout, so 30 becomes 30000; zero or a negative value keeps the defaults.
		/// </summary>
		private class MyWebClient : WebClient
		{
			private int _timeout = -1;

			public MyWebClient ()
			{
			}

			public MyWebClient (int timeout_seconds)
			{
				this._timeout = timeout_seconds;
				// Only this constructor adds the User-Agent header; the parameterless one does
				// not.
				Headers.Add ("User-Agent: Other");
			}

			protected override WebRequest GetWebRequest (Uri address)
			{
				WebRequest webRequest = base.GetWebRequest (address);

				if (this._timeout > 0) {
					webRequest.Timeout = this._timeout * 1000;
					(webRequest as HttpWebRequest).ReadWriteTimeout = this._timeout * 1000;
				}

				return webRequest;
			}
		}
	}
}
