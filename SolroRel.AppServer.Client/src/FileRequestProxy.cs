/*
 * Transfers files to and from one URL using FileRequest and FileResponse. Downloads go out as a
 * GET with the request in the q query value, while uploads and deletes go out as a gzip-compressed
 * POST body. Each call signs the request with a fresh Guid in the headers. The reply is read as
 * gzip-compressed protobuf with no decryption step.
 */
using System;
using System.IO;
using System.Net;
using System.IO.Compression;
using SolroRel.AppServer.Client;

namespace SolroRel.AppServer.Client
{
	public class FileRequestProxy
	{
		private string _url = "";

		public FileRequestProxy (string url)
		{
			this._url = url;
		}

		public byte[] DownloadFile (string fileName)
		{
			// Returns only the first entry's data and throws if the response holds no files.
			FileResponse rm = this.DownloadFiles (new string[]{ fileName });

			return rm.Files [0].FileData;
		}

		public FileResponse DownloadFiles (string[] fileNames)
		{
			FileRequest requestObject = new FileRequest ();
			requestObject.Action = FileAction.GET;
			requestObject.Files = new FileObject[fileNames.Length];

			for (int i = 0; i < fileNames.Length; i++) {
				requestObject.Files [i] = new FileObject (){ FileName = fileNames [i] };
			}

			FileResponse rm = new FileResponse ();

			string qs = requestObject.ToQueryStringValue ();

			using (WebClient cli = new WebClient()) {
				cli.Headers.Add ("User-Agent: Other");

				// add request headers 
				this.AddHeaders (cli, requestObject, Guid.NewGuid ());						

				cli.QueryString.Add ("q", qs);

				// The response is decompressed as it streams, without buffering the whole body.
				using (Stream stream = cli.OpenRead(_url)) {					
					using (GZipStream gunzip = new GZipStream(stream, CompressionMode.Decompress)) {
						rm.ReadFromStream (gunzip);
					}
				}
			}

			return rm;
		}

		public FileResponse DeleteFile (string remoteFileName)
		{
			return this.DeleteFiles (new string[]{ remoteFileName });
		}

		public FileResponse DeleteFiles (string[] remoteFileNames)
		{
			// Deleting reuses the upload path with deleteFiles set, so each remote name is posted
			// with empty data; the first argument only supplies the count.
			return this.UploadFiles (remoteFileNames, remoteFileNames, true);
		}

		public bool UploadFile (string fileName, string remoteFileName)
		{
			FileResponse fileResponse = this.UploadFiles (new string[]{ fileName }, new string[]{ remoteFileName });

			return fileResponse.Success;
		}

		public FileResponse UploadFiles (string[] fileNames, string[] remoteFileNames)
		{
			return this.UploadFiles (fileNames, remoteFileNames, false);
		}

		/// <summary>
		/// fileNames and remoteFileNames must have equal length, since they pair local and remote
		/// paths by index. A missing local file throws FileNotFoundException before anything is
		/// sent.
		/// </summary>
		private FileResponse UploadFiles (string[] fileNames, string[] remoteFileNames, bool deleteFiles)
		{
			FileResponse rm = new FileResponse ();

			// Pack request in FileRequest object for serialization
			FileRequest requestObject = new FileRequest ();
			requestObject.Action = FileAction.POST;
			requestObject.Files = new FileObject[fileNames.Length];

			for (int i = 0; i < remoteFileNames.Length; i++) {
				requestObject.Files [i] = new FileObject (){ 
					FileName = remoteFileNames [i],
					FileData = new byte[0]
				};

				if (!deleteFiles) {
					if (File.Exists (fileNames [i])) {
						requestObject.Files [i].FileData = File.ReadAllBytes (fileNames [i]);
					} else {
						throw new FileNotFoundException ("Local file not found.", fileNames [i]);
					}
				}
			}

			// Serialize and compress the request object, return compressed byte[] buffer
			byte[] requestData = null;

			using (MemoryStream ms = new MemoryStream()) {

				// Disposing the gzip stream writes its footer before ms.ToArray copies the bytes.
				using (GZipStream gziped = new GZipStream(ms, CompressionMode.Compress)) {
					requestObject.WriteToStream (gziped);
				}

				requestData = ms.ToArray ();
			}


			// Upload request and download reponse at the same time
			byte[] responseData = null;

			using (WebClient cli = new WebClient()) {
				cli.Headers.Add ("User-Agent: Other");

				// add request headers 
				this.AddHeaders (cli, requestObject, Guid.NewGuid ());						

				responseData = cli.UploadData (this._url, "POST", requestData);
			}

			// Decompress and Deserialize returned response data		
			using (MemoryStream ms = new MemoryStream(responseData)) {
				using (GZipStream gunzip = new GZipStream(ms, CompressionMode.Decompress)) {
					rm.ReadFromStream (gunzip);
				}

				return rm;
			}
		}

		/// <summary>
		/// Uses the same header scheme as DataRequestProxy, but typed file-request; the digest
		/// covers the action and the file names.
		/// </summary>
		private void AddHeaders (WebClient cli, FileRequest req, Guid requestId)
		{
			cli.Headers.Add ("zg-request-type", "file-request");
			cli.Headers.Add ("zg-request-id", requestId.ToString ());
			cli.Headers.Add ("zg-digest", req.GenerateDigest (requestId.ToByteArray ()).ToString ());
		}
	}
}
