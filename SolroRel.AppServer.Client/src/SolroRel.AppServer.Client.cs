/*
 * Client-side helpers for a remote app server. Imaging shrinks a picture to fit a box and returns
 * whichever of JPEG or PNG encodes smaller. RemoteFileSystemProxy turns each folder or file
 * operation into a RemoteFileSystemRequest, prefixes its paths with a configured root, signs it
 * with a per-call digest, and exchanges gzip-compressed protobuf messages over HTTP. StreamHelper
 * frames strings, ints and DataSets on a stream, and ZgUserIdentity keeps a per-user GUID
 * protected in the current user's registry hive.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Net;
using System.IO.Compression;
using System.Web;
using System.Drawing;
using System.Data;
using System.ComponentModel;
using ProtoBuf;
using ProtoBuf.Data;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Security.Cryptography;

namespace SolroRel.AppServer.Client
                     {
	public class Imaging
	{
		/// <summary>
		/// Lazily filled by GetJpgEncoder and shared by every caller for the rest of the process.
		/// </summary>
		static ImageCodecInfo _jpgCodec;

		/// <summary>
		/// Returns the same instance, not a copy, when the image already fits, so callers must not
		/// dispose the result assuming it is separate from the input.
		/// </summary>
		public static Image GetResizedImage(Image original, Size maxSize)
		{
			if(original.Height <= maxSize.Height && original.Width <= maxSize.Width)
			{
				return original;
			}
			// The smaller of the two axis ratios keeps both sides within the box, e.g. 800x600
			// into 400x400 gives min(0.667, 0.5) = 0.5 and a 400x300 result.
			int w = original.Width, h = original.Height;
			float ratioFitInX = ((float)maxSize.Width/(float)w);
			float ratioFit = Math.Min(((float)maxSize.Height / (float)h), ratioFitInX);
			// Casting truncates toward zero, so a side can end one pixel under the exact scaled
			// value.
			int newWidth = (int)(w * ratioFit);
			int newHeight = (int)(h * ratioFit);
			Image newImage = new Bitmap(newWidth, newHeight);
			using(Graphics g = Graphics.FromImage(newImage))
			{
				g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
				g.DrawImage(original, 0, 0, newWidth, newHeight);
			}
			return newImage;
		}

		/// <summary>
		/// Same fit rule as GetResizedImage, applied to sizes only, so the two give matching
		/// dimensions for the same inputs.
		/// </summary>
		public static Size ScaleSizeKeepRatio(Size original, Size maxSize)
		{
			if(original.Height <= maxSize.Height && original.Width <= maxSize.Width)
			{
				return original;
			}
			int w = original.Width, h = original.Height;
			float ratioFitInX = ((float)maxSize.Width / (float)w);
			float ratioFit = Math.Min(((float)maxSize.Height / (float)h), ratioFitInX);
			int newWidth = (int)(w * ratioFit);
			int newHeight = (int)(h * ratioFit);
			
			return new Size(newWidth, newHeight);
		}

		/// <summary>
		/// Encodes the resized image both ways and keeps the smaller buffer, reporting the chosen
		/// extension through fileExt; jpgQuality is passed straight to the quality encoder
		/// parameter.
		/// </summary>
		public static byte[] GetImageBytes(Image original, Size maxSize, int jpgQuality, out string fileExt)
		{
			Image resized = GetResizedImage(original, maxSize);
			ImageCodecInfo jpgEncoder = GetJpgEncoder();
			System.Drawing.Imaging.Encoder encQ = System.Drawing.Imaging.Encoder.Quality;
			EncoderParameters encParams = new EncoderParameters(1);
			encParams.Param[0] = new EncoderParameter(encQ, (long)jpgQuality);
			byte[] jpgBytes;
			using(MemoryStream msJpg = new MemoryStream())
			{
				resized.Save(msJpg, jpgEncoder, encParams);
				jpgBytes = msJpg.ToArray();
			}
			byte[] pngBytes;
			using(MemoryStream msPng = new MemoryStream())
			{
				resized.Save(msPng, ImageFormat.Png);
				pngBytes = msPng.ToArray();
			}
			// A tie goes to PNG because only a strictly smaller JPEG wins.
			if(jpgBytes.Length < pngBytes.Length)
			{
				fileExt = "jpg";
				return jpgBytes;
			}			
			fileExt = "png";
			return pngBytes;
		}

		/// <summary>
		/// Searches the installed codec list for the JPEG format id once and caches the first
		/// match; if none matches, null is returned and the lookup repeats on the next call.
		/// </summary>
		private static ImageCodecInfo GetJpgEncoder()
		{
			if(_jpgCodec == null)
			{
				ImageCodecInfo[] decoders = ImageCodecInfo.GetImageDecoders();
				foreach(ImageCodecInfo c in decoders)
				{
					if(c.FormatID == ImageFormat.Jpeg.Guid)
					{
						_jpgCodec = c;
						break;
					}
				}
			}
			return _jpgCodec;
		}
	}

	/// <summary>
	/// Each public operation builds a fresh request, so the in-place path rewriting done by
	/// ExecuteRequest never applies twice to the same object.
	/// </summary>
	public class RemoteFileSystemProxy
	{
		private string _url = "";
		private string _root = "";

		/// <summary>
		/// url is the single endpoint every request is sent to; root is joined in front of every
		/// non-empty folder path before sending.
		/// </summary>
		public RemoteFileSystemProxy(string url, string root)
		{
			_url = url;
			_root = root;
		}

		public RemoteFolderInfo GetEntries(string parentFolder)
		{
			RemoteFileSystemRequest req = new RemoteFileSystemRequest();
			req.Action = RemoteFileSystemAction.GetFolder;
			req.RootFolder = parentFolder;
			return ExecuteRequest(req).RemoteFolderInfo;
		}

		public bool CreateFolder(string parentFolder, string folderName)
		{
			RemoteFileSystemRequest req = new RemoteFileSystemRequest();
			req.Action = RemoteFileSystemAction.CreateFolder;
			req.RootFolder = parentFolder;
			req.EntryName = folderName;
			return ExecuteRequest(req).Success;
		}

		public bool DeleteFolder(string folderPath)
		{
			RemoteFileSystemRequest req = new RemoteFileSystemRequest();
			req.Action = RemoteFileSystemAction.DeleteFolder;
			req.RootFolder = folderPath;
			return ExecuteRequest(req).Success;
		}

		public bool MoveFolder(string fullPath, string newParent)
		{
			RemoteFileSystemRequest req = new RemoteFileSystemRequest();
			req.Action = RemoteFileSystemAction.MoveFolder;
			req.RootFolder = fullPath;
			req.NewEntryRoot = newParent;
			return ExecuteRequest(req).Success;
		}

		public bool RenameFolder(string folderPath, string newName)
		{
			RemoteFileSystemRequest req = new RemoteFileSystemRequest();
			req.Action = RemoteFileSystemAction.RenameFolder;
			req.RootFolder = folderPath;
			req.NewEntryName = newName;
			return ExecuteRequest(req).Success;
		}
		public bool DeleteFile(string folderPath, string fileName)
		{
			RemoteFileSystemRequest req = new RemoteFileSystemRequest();
			req.Action = RemoteFileSystemAction.DeleteFile;
			req.RootFolder = folderPath;
			req.EntryName = fileName;
			return ExecuteRequest(req).Success;
		}

		public bool MoveFile(string folderPath, string fileName, string newRoot)
		{
			RemoteFileSystemRequest req = new RemoteFileSystemRequest();
			req.Action = RemoteFileSystemAction.MoveFile;
			req.RootFolder = folderPath;
			req.EntryName = fileName;
			req.NewEntryRoot = newRoot;
			return ExecuteRequest(req).Success;
		}

		public bool RenameFile(string folderPath, string fileName, string newFileName)
		{
			RemoteFileSystemRequest req = new RemoteFileSystemRequest();
			req.Action = RemoteFileSystemAction.RenameFile;
			req.RootFolder = folderPath;
			req.EntryName = fileName;
			req.NewEntryName = newFileName;
			return ExecuteRequest(req).Success;
		}

		/// <summary>
		/// The whole local file is read into memory and sent in one request body; the remote entry
		/// keeps the local file name.
		/// </summary>
		public bool UploadFile(string localFilePath, string remoteFolderPath)
		{
			RemoteFileSystemRequest req = new RemoteFileSystemRequest();
			req.Action = RemoteFileSystemAction.UploadFile;
			req.RootFolder = remoteFolderPath;
			req.EntryName = System.IO.Path.GetFileName(localFilePath);
			req.FileData = System.IO.File.ReadAllBytes(localFilePath);
			return ExecuteRequest(req).Success;
		}

		/// <summary>
		/// Writes the local file only when the server reports success and sent a non-empty payload;
		/// an empty remote file therefore yields false and no local file.
		/// </summary>
		public bool DownloadFile(string folderPath, string fileName, string localPath)
		{
			RemoteFileSystemRequest req = new RemoteFileSystemRequest();
			req.Action = RemoteFileSystemAction.DownloadFile;
			req.RootFolder = folderPath;
			req.EntryName = fileName;
			RemoteFileSystemResponse res = ExecuteRequest(req);
			if(res.Success && res.ContainsFileData())
			{
				System.IO.File.WriteAllBytes(localPath, res.FileData);
				return true;
			}

			return false;
		}

		/// <summary>
		/// Returns null rather than an empty array in the same cases where the overload above
		/// returns false.
		/// </summary>
		public byte[] DownloadFile(string folderPath, string fileName)
		{
			RemoteFileSystemRequest req = new RemoteFileSystemRequest();
			req.Action = RemoteFileSystemAction.DownloadFile;
			req.RootFolder = folderPath;
			req.EntryName = fileName;
			RemoteFileSystemResponse res = ExecuteRequest(req);
			if(res.Success && res.ContainsFileData())
			{
				return res.FileData;
			}

			return null;
		}

		/// <summary>
		/// Null or empty paths stay as they are so that unset request fields are not turned into
		/// the bare root.
		/// </summary>
		private void UpdatePath(ref string reqPath)
		{
			if(string.IsNullOrEmpty(reqPath))
			{
				return;
			}

			reqPath = System.IO.Path.Combine(_root, reqPath);
		}

		private RemoteFileSystemResponse ExecuteRequest(RemoteFileSystemRequest req)
		{
			// Paths are rooted before the digest is computed, so the signature covers the full
			// paths the server receives.
			UpdatePath(ref req.NewEntryRoot);
			UpdatePath(ref req.RootFolder);

			// A new GUID per call serves both as the request id header and as the salt for the
			// digest, so the digest changes on each call.
			Guid reqGuid = Guid.NewGuid();
			WebClient webClient = new WebClient();
			webClient.Headers.Add("zg-request-type", "file-system-request");
			webClient.Headers.Add("zg-request-id", reqGuid.ToString());
			webClient.Headers.Add("zg-digest", req.GenerateDigest(reqGuid.ToByteArray()).ToString());
			RemoteFileSystemResponse reqRes = new RemoteFileSystemResponse();
			// Read-only actions travel as a GET with the serialized request in the query string;
			// every other action is POSTed as a gzipped body. Both paths expect a gzipped protobuf
			// response.
			if(req.Action == RemoteFileSystemAction.DownloadFile || req.Action == RemoteFileSystemAction.GetFolder)
			{
				webClient.QueryString.Add("q", req.ToQueryStringValue());
				using(Stream resStream = webClient.OpenRead(_url))
				using(GZipStream decompressStream = new GZipStream(resStream, CompressionMode.Decompress))
				{
					reqRes.ReadFromStream(decompressStream);
				}
			}
			else
			{
				byte[] reqData;
				using(MemoryStream ms = new MemoryStream())
				{
					// The gzip stream must be disposed before ToArray so its final block and
					// footer are flushed into the buffer.
					using(GZipStream zippedStream = new GZipStream(ms, CompressionMode.Compress))
					{
						req.WriteToStream(zippedStream);
					}
					reqData = ms.ToArray();
				}
				byte[] resData = webClient.UploadData(_url, reqData);

				using(MemoryStream ms = new MemoryStream(resData))
				using(GZipStream unzippedStream = new GZipStream(ms, CompressionMode.Decompress))
				{
					reqRes.ReadFromStream(unzippedStream);
				}
			}

			return reqRes;
		}
	}	

	/// <summary>
	/// Protobuf tag numbers define the wire format shared with the other side; changing them breaks
	/// messages exchanged with it.
	/// </summary>
	[ProtoContract]
	public class RemoteFileInfo
	{
		[ProtoMember(1)]
		public string Name;
		[ProtoMember(2)]
		public int Size;		
	}

	[ProtoContract]
	public class RemoteFolderInfo
	{
		[ProtoMember(1)]
		public string name;
		[ProtoMember(2)]
		public List<RemoteFolderInfo> Folders = new List<RemoteFolderInfo>();
		[ProtoMember(3)]
		public List<RemoteFileInfo> Files = new List<RemoteFileInfo>();

		public RemoteFolderInfo()
		{}

		public RemoteFolderInfo(string name)
		{
			this.name = name;
		}

		/// <summary>
		/// Lists only the immediate children: subfolders are added by name with empty lists, and
		/// files with their name and length cast to int.
		/// </summary>
		public void Populate(string rootFolder)
		{			
			System.IO.DirectoryInfo rootDir = new System.IO.DirectoryInfo(rootFolder);
			this.name = rootDir.Name;
			foreach(System.IO.DirectoryInfo di in rootDir.GetDirectories())
			{
				Folders.Add(new RemoteFolderInfo(di.Name));
			}
			foreach(System.IO.FileInfo fi in rootDir.GetFiles())
			{			
				Files.Add(new RemoteFileInfo{ Name = fi.Name, Size = (int)fi.Length });
			}
		}
	}

	[ProtoContract]
	public class RemoteFileSystemResponse
	{	
		/// <summary>
		/// Folder which has been browses
		/// </summary>
		[ProtoMember(1)]
		public string RootFolder;
		/// <summary>
		/// Request resultsset
		/// Can contain information about folders on given RootFolder
        /// Returned for each action except DownloadFile
		/// </summary>
		[ProtoMember(2)]
		public RemoteFolderInfo RemoteFolderInfo;
		/// <summary>
		/// Indicate if request was complete successfully
		/// </summary>
		[ProtoMember(3), DefaultValue(true)]
		public bool Success = true;
		/// <summary>
		/// Description of encountered error (if any)
		/// </summary>
		[ProtoMember(4), DefaultValue("")]
		public string ErrorDescription = "";
		/// <summary>
		/// Carries file contents for downloads; defaults to an empty array so ContainsFileData is
		/// false unless data arrives.
		/// </summary>
		[ProtoMember(5)]
		public byte[] FileData = new byte[0];

		public bool ContainsFileData()
		{
			return (this.FileData != null && this.FileData.Length != 0);
		}

		public void WriteToStream(Stream outputStream)
		{	
			Serializer.Serialize<RemoteFileSystemResponse>(outputStream, this);
		}

		/// <summary>
		/// Merge fills this existing instance, so fields missing from the stream keep their
		/// initialized values, such as Success staying true.
		/// </summary>
		public void ReadFromStream(Stream inputStream)
		{	
			Serializer.Merge<RemoteFileSystemResponse>(inputStream, this);
		}
	}

	/// <summary>
	/// Also used on the receiving side via FromQueryStringValue and ReadFromStream, so both ends
	/// share these tags and the digest recipe.
	/// </summary>
	[ProtoContract]
	public class RemoteFileSystemRequest : BaseRequest
	{
		/// <summary>
		/// Action which web request should perform
		/// </summary>
		[ProtoMember(1)]
		public RemoteFileSystemAction Action;
		/// <summary>
		/// Folder which should be browses
		/// </summary>
		[ProtoMember(2)]
		public string RootFolder;
		/// <summary>
		/// Name of folder/file which should be uploaded or deleted
		/// </summary>
		[ProtoMember(3)]
		public string EntryName;
		/// <summary>
		/// New name of folder/file for rename, move action
		/// </summary>
		[ProtoMember(4)]
		public string NewEntryName;
		/// <summary>
		/// Path of target folder for move action
		/// </summary>
		[ProtoMember(5)]
		public string NewEntryRoot;
		[ProtoMember(6)]
		public byte[] FileData = new byte[0];

		public bool ContainsFileData()
		{
			return (this.FileData != null && this.FileData.Length != 0);
		}

		/// <summary>
		/// Hashes 14 salt bytes (indexes 1 to 14), the action name and the four path fields as
		/// text, the MD5 of any file data, then the MD5 of the full salt, and returns the MD5 of
		/// that buffer as a GUID.
		/// </summary>
		public override Guid GenerateDigest(byte[] salt)
		{
			using(MemoryStream digestMs = new MemoryStream())
			using(MD5CryptoServiceProvider md5prov = new MD5CryptoServiceProvider())
			{
				digestMs.Write(salt, 1, 14);
				using(StreamWriter sw = new StreamWriter(digestMs))
				{
					sw.Write(Action.ToString());
					sw.Write(RootFolder);
					sw.Write(EntryName);
					sw.Write(NewEntryName);
					sw.Write(NewEntryRoot);
					// Flush is needed before raw bytes are appended, otherwise the buffered text
					// would land after them and change the hash.
					sw.Flush();
					if(this.ContainsFileData())
					{
						digestMs.Write(md5prov.ComputeHash(this.FileData), 0, 16);
					}
					digestMs.Write(md5prov.ComputeHash(salt), 0, 16);
					// Rewinds so ComputeHash reads the whole buffer from its start.
					digestMs.Position = 0;
					return new Guid(md5prov.ComputeHash(digestMs));
				}
			}
		}

		/// <summary>
		/// Serializes the request with protobuf and encodes it with URL-token base64 so it can sit
		/// in a query string without escaping.
		/// </summary>
		public string ToQueryStringValue()
		{
			byte[] data = null;
			using(MemoryStream ms = new MemoryStream())
			{
				Serializer.Serialize<RemoteFileSystemRequest>(ms, this);
				data = ms.ToArray();
			}

			return HttpServerUtility.UrlTokenEncode(data);
		}

		/// <summary>
		/// Inverse of ToQueryStringValue.
		/// </summary>
		public static RemoteFileSystemRequest FromQueryStringValue(string queryStringValue)
		{
			using(MemoryStream ms = new MemoryStream(HttpServerUtility.UrlTokenDecode(queryStringValue)))
			{
				return Serializer.Deserialize<RemoteFileSystemRequest>(ms);
			}
		}


		public void WriteToStream(Stream outputStream)
		{	
			Serializer.Serialize<RemoteFileSystemRequest>(outputStream, this);
		}

		public void ReadFromStream(Stream inputStream)
		{	
			Serializer.Merge<RemoteFileSystemRequest>(inputStream, this);
		}
	}
	/// <summary>
	/// Length-prefixed framing helpers; integers use BitConverter, so writer and reader must share
	/// byte order.
	/// </summary>
	public class StreamHelper
    {
        static Encoding enc = Encoding.UTF8;

        public static void WriteInt(Stream outputStream, int value)
        {
            byte[] bytes = BitConverter.GetBytes(value);
            outputStream.Write(bytes, 0, bytes.Length);
        }

        /// <summary>
        /// Writes a 4-byte byte count followed by the UTF-8 bytes, e.g. "ab" becomes 4 length bytes
        /// plus 2 data bytes.
        /// </summary>
        public static void WriteString(Stream outputStream, string value)
        {
            byte[] bytes = enc.GetBytes(value);
            WriteInt(outputStream, bytes.Length);
            outputStream.Write(bytes, 0, bytes.Length);
        }

        public static int ReadInt(Stream inputStream)
        {
            byte[] intBytes = new byte[4];
            ReadFully(inputStream, intBytes);
            return BitConverter.ToInt32(intBytes, 0);
        }

        /// <summary>
        /// Loops because Read may return fewer bytes than asked; if the stream ends early the
        /// unread tail of the buffer stays zero.
        /// </summary>
        private static void ReadFully(Stream inputStream, byte[] buffer)
        {
            int total = 0;
            while(total < buffer.Length)
            {
                int n = inputStream.Read(buffer, total, buffer.Length - total);
                if(n <= 0)
                {
                    break;
                }
                total += n;
            }
        }

        public static string ReadString(Stream inputStream)
        {
            int strLen = ReadInt(inputStream);
            byte[] bytes = new byte[strLen];
            ReadFully(inputStream, bytes);
            return enc.GetString(bytes);
        }

        /// <summary>
        /// Writes the DataSet name, the table count and each table name ahead of the protobuf data,
        /// since DeserializeDataSet needs the names before it reads the tables.
        /// </summary>
        public static void SerializeDataSet(Stream outputStream, DataSet ds)
        {
            WriteString(outputStream, ds.DataSetName);
            WriteInt(outputStream, ds.Tables.Count);
            foreach(DataTable dt in ds.Tables)
            {
                WriteString(outputStream, dt.TableName);
            }
            ProtoBuf.Data.DataSerializer.Serialize(outputStream, ds);
        }

        /// <summary>
        /// Reads the header in exactly the order SerializeDataSet wrote it, then restores the
        /// DataSet name on the result.
        /// </summary>
        public static DataSet DeserializeDataSet(Stream inputStream)
        {
            string dsName = ReadString(inputStream);
            int tableCnt = ReadInt(inputStream);
            string[] tableNames = new string[tableCnt];
            for(int i = 0; i < tableCnt; i++)
            {
                tableNames[i] = ReadString(inputStream);
            }
            DataSet res = ProtoBuf.Data.DataSerializer.DeserializeDataSet(inputStream, tableNames);
            res.DataSetName = dsName;
            return res;
        }

        /// <summary>
        /// Alters the caller's DataSets: every non-byte[] column is switched to attribute mapping
        /// before each set is written as XML with its schema, one after another on the same stream.
        /// </summary>
        public static void SerializeDataSets(Stream outputStream, DataSet[] dataSets)
        {
            foreach(DataSet ds in dataSets)
            {
                foreach(DataTable dt in (ds.Tables))
                {
                    foreach(DataColumn dc in dt.Columns)
                    {
                        if(dc.DataType != typeof(byte[]))
                        {
                            dc.ColumnMapping = System.Data.MappingType.Attribute;
                        }
                    }
                }
                ds.WriteXml(outputStream, System.Data.XmlWriteMode.WriteSchema);
            }
        }
    }
    public enum ClrType
    {
        String = 0,
        Boolean = 1,
        Byte = 2,
        Int16 = 3,
        Int32 = 4,
        Int64 = 5,
        Single = 6,
        Double = 7,
        Decimal = 8,
        DateTime = 9,
        Guid = 10,
        ByteArray = 11,
        /// <summary>
        /// used for PGSQL enum types
        /// </summary>
        Empty = 12,
        DBNull = 13
    }
	public enum DataMethodType
    {
        DataSet,
        DataTable,
        Scalar,
        NonQuery,
        Batch,
        Bulk
    }

    public enum FileAction
    {
        GET,
        POST
    }

    /// <summary>
    /// Value order also sets each member's integer value.
    /// </summary>
    public enum HttpVerb
    {
        GET,
        POST,
        DELETE
    }

    /// <summary>
    /// Keeps one GUID per Windows user under the current user's registry hive, protected with DPAPI
    /// for that user.
    /// </summary>
    public class ZgUserIdentity
    {
        const string regPath = "HKEY_CURRENT_USER\\Software\\SolroRel\\User";
        /// <summary>
        /// Returns user identity which is stored in registry key
        /// If such registry value doesn't exist, they will be created and new identity guid will be returned
        /// </summary>
        public static Guid GetIdentity()
        {
            // Registry.GetValue returns null when the key or value is absent, which triggers
            // creating a new identity.
            if(Microsoft.Win32.Registry.GetValue(regPath, "Identity", null) == null)
            {
                return WriteZgUserGuid();
            }
            else
            {
                try
                {
                    return GetIdentityInternal();
                }
                catch
                {
                    return WriteZgUserGuid();
                }
            }
        }
        /// <summary>
        /// Sets known (mostly in debug situations) user guid, if it was successfully stored
        /// then true is returned
        /// </summary>
        public static bool SetIdentity(Guid newIdentity)
        {
            // WriteZgUserGuid returns its argument, so this is true whenever the registry write
            // does not throw.
            try
            {
                if(WriteZgUserGuid(newIdentity).Equals(newIdentity))
                {
                    return true;
                }
            }
            catch
            {
            }
            return false;
        }

        private static Guid GetIdentityInternal()
        {
            byte[] salt = (byte[])Microsoft.Win32.Registry.GetValue(regPath, "Identity_Salt", null);
            byte[] protectedData = (byte[])Microsoft.Win32.Registry.GetValue(regPath, "Identity", null);
            // The separately stored salt is the DPAPI entropy; a wrong salt or another user's data
            // makes Unprotect throw, which GetIdentity catches.
            byte[] unprotectedData = System.Security.Cryptography.ProtectedData.Unprotect(protectedData, salt, System.Security.Cryptography.DataProtectionScope.CurrentUser);

            byte[] guid1Bytes = new byte[16];
            byte[] guid2Bytes = new byte[16];

            // Offset 16 holds the identity and offset 48 a copy of the salt, following the 64-byte
            // layout written by WriteZgUserGuid.
            Array.Copy(unprotectedData, 16, guid1Bytes, 0, 16);
            Array.Copy(unprotectedData, 48, guid2Bytes, 0, 16);

            Guid guid1 = new Guid(salt);
            Guid guid2 = new Guid(guid2Bytes);
            // A salt that does not match its embedded copy means the two registry values are out
            // of step, so a new identity is written.
            if(!guid1.Equals(guid2))
            {
                return WriteZgUserGuid();
            }
            else
            {
                return new Guid(guid1Bytes);
            }
        }

        /// <summary>
        /// Builds 64 bytes: random GUID, identity, random GUID, salt. It protects them with the
        /// salt as entropy and stores the result and the salt as two binary values.
        /// </summary>
        private static Guid WriteZgUserGuid(Guid identity)
        {
            Guid guid1 = identity;
            byte[] salt = Guid.NewGuid().ToByteArray();
            byte[] unprotecteddData = new byte[0];
            using(System.IO.MemoryStream ms = new System.IO.MemoryStream())
            {
                ms.Write(Guid.NewGuid().ToByteArray(), 0, 16);
                ms.Write(guid1.ToByteArray(), 0, 16);
                ms.Write(Guid.NewGuid().ToByteArray(), 0, 16);
                ms.Write(salt, 0, 16);
                unprotecteddData = ms.ToArray();
            }
            byte[] protectedData = System.Security.Cryptography.ProtectedData.Protect(unprotecteddData, salt, System.Security.Cryptography.DataProtectionScope.CurrentUser);
            // Creates the SolroRel and User subkeys if they are absent.
            Microsoft.Win32.RegistryKey userRegKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software", true).CreateSubKey("SolroRel").CreateSubKey("User");
            userRegKey.SetValue("Identity", protectedData, Microsoft.Win32.RegistryValueKind.Binary);
            userRegKey.SetValue("Identity_Salt", salt, Microsoft.Win32.RegistryValueKind.Binary);
            return guid1;
        }

        private static Guid WriteZgUserGuid()
        {
            return WriteZgUserGuid(Guid.NewGuid());
        }
    }
    /// <summary>
    /// Values are sent by number inside requests and by name inside the digest, so renaming or
    /// reordering members changes both.
    /// </summary>
    public enum RemoteFileSystemAction
	{
		GetFolder ,
		CreateFolder ,
		DeleteFolder ,		
		RenameFolder ,		
		MoveFolder ,
		UploadFile ,
		DownloadFile ,
		DeleteFile ,
		RenameFile ,
		MoveFile
	}
}
