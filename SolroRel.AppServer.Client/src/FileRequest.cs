/*
 * Defines the protobuf contract for file transfers. FileObject carries a remote path, optional
 * contents and a per-file status, and FileRequest bundles an action with its files. A request
 * without file data can travel as a URL-safe query value, while one with data must be streamed.
 * GenerateDigest hashes the salt, the action name and the file names into a Guid.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using ProtoBuf;
using System.Web;
using System.Data.SqlTypes;

namespace SolroRel.AppServer.Client
{	
	[ProtoContract]
	public class FileObject
	{
		/// <summary>
		/// Remote filename including relative path.
		/// </summary>
		[ProtoMember(1)]
		public string FileName;
		/// <summary>
		/// Uploaded file data.
		/// </summary>
		[ProtoMember(2)]
		public byte[] FileData;

		public  bool ContainsFileData ()
		{
			if (this.FileData != null && this.FileData.Length > 0)
				return true;
			else
				return false;
		}

		/// <summary>
		/// The initializer matches DefaultValue, so a true Success that protobuf omits still reads
		/// back as true; the same holds for ErrorDescription.
		/// </summary>
		[ProtoMember(3)]
		[System.ComponentModel.DefaultValue(true)]
		public bool Success = true;

		[ProtoMember(4)]
		[System.ComponentModel.DefaultValue("")]
		public String ErrorDescription = "";
	}

	[ProtoContract]
	public class FileRequest : BaseRequest
	{
		
		[ProtoMember(1)]
		[System.ComponentModel.DefaultValue(FileAction.GET)]
		public FileAction Action;

		[ProtoMember(2)]
		public FileObject[] Files = new FileObject[0];

		private  bool ContainsFileData ()
		{
			foreach (FileObject fo in Files) {				
				if (fo.FileData != null && fo.FileData.Length > 0)
					return true;
			}
			return false;
		}

		/// <summary>
		/// Rejects any file carrying bytes, since upload data cannot go in a query string; requests
		/// with names only, such as downloads, pass.
		/// </summary>
		public string ToQueryStringValue ()
		{
			if (this.ContainsFileData ())
				throw new NotSupportedException ("File data cannot be transferred via a GET request.");

			byte[] data = null;

			using (MemoryStream ms = new MemoryStream()) {
				Serializer.Serialize (ms, this);
				data = ms.ToArray ();
			}

			string base64String = HttpServerUtility.UrlTokenEncode (data);

			return base64String;
		}

		public static FileRequest FromQueryStringValue (string queryStringValue)
		{
			using (MemoryStream ms = new MemoryStream(HttpServerUtility.UrlTokenDecode (queryStringValue))) {
				return Serializer.Deserialize<FileRequest> (ms);
			}
		}

		public void WriteToStream (Stream outputStream)
		{
			Serializer.Serialize (outputStream, this);
		}

		public void ReadFromStream (Stream inputStream)
		{
			Serializer.Merge (inputStream, this);
		}

		/// <summary>
		/// Generates a unique checksum for the request.
		/// The checksum/digest contains the salt.
		/// </summary>
		/// <returns>A Guid containing the new digest.</returns>
		/// <param name="salt">The salt used for the new digest.</param>
		public override Guid GenerateDigest (byte[] salt)
		{
			// The buffer layout follows DataRequest.GenerateDigest: 16 salt bytes, then the action
			// name, each file name and, for files with data, the string form of their MD5 array,
			// then bytes 1 to 14 of MD5(salt). The salt must be at least 16 bytes.
			Guid digest = Guid.Empty;
			using (MemoryStream ms = new MemoryStream()) {
				using (MD5CryptoServiceProvider md5Hasher = new MD5CryptoServiceProvider()) {
					// use the first 16 bytes of the salt.
					ms.Write (salt, 0, 16);

					StreamWriter sw = new StreamWriter (ms);
					// write request values to the memory stream
					sw.Write (this.Action.ToString ());
					foreach (FileObject fo in Files) {
						sw.Write (fo.FileName);
						if (fo.ContainsFileData ())
							sw.Write (md5Hasher.ComputeHash (fo.FileData).ToString ());
					}

					sw.Flush ();
					ms.Write (md5Hasher.ComputeHash (salt), 1, 14);
					ms.Position = 0;
					byte[] hash = md5Hasher.ComputeHash (ms);
					
					digest = new Guid (hash);

					return digest;
				}
			}					
		}
	}
}
