/*
 * Defines the protobuf wire form of a data request: a target storage and method, typed parameters
 * carried as text, optional cache settings and an optional serialized DataTable.
 * DataRequestParameter turns each argument into a culture-independent string plus a ClrType tag,
 * and GetTypedValue parses it back. A DataRequest travels either as a URL-safe base64 query value
 * or as a raw protobuf stream. GenerateDigest mixes its parameter values with a 16-byte salt into
 * an MD5-based Guid.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;
using ProtoBuf;
using System.Web;
using ProtoBuf.Data;
using System.Data;
using System.Security;
using System.Globalization;
using System.ComponentModel;

namespace SolroRel.AppServer.Client
{
	/// <summary>
	/// Protobuf field numbers 1 to 3 define the wire layout; renumbering them breaks reading data
	/// written with the old numbers.
	/// </summary>
	[ProtoContract]
	public class DataRequestParameter
	{
		[ProtoMember(1)]
		public string Name;
		[ProtoMember(2)]
		public String Value = String.Empty;

		[ProtoMember(3)]
		[System.ComponentModel.DefaultValue(ClrType.String)]
		public ClrType ClrType;

		public DataRequestParameter ()
		{}

		/// <summary>
		/// Classifies the value first, then picks a text form that GetTypedValue can parse back.
		/// Null and DBNull become an empty string. Floating and decimal numbers use invariant
		/// culture, so 1.5 is always written as "1.5". Byte arrays become base64, and DateTime
		/// becomes the decimal text of its ToBinary long, which keeps its Kind. Other supported
		/// types use their own ToString.
		/// </summary>
		public DataRequestParameter (string name, object value)
		{
			this.ClrType = this.GetClrType (ref value);
			this.Name = name;

			if (this.ClrType == ClrType.Empty || this.ClrType == ClrType.DBNull) {
				this.Value = String.Empty;

				return;
			}

			if (this.ClrType == ClrType.Single || this.ClrType == ClrType.Double || this.ClrType == ClrType.Decimal) {
				this.Value = Convert.ChangeType (value, typeof(String), NumberFormatInfo.InvariantInfo).ToString ();

				return;
			}		

			if (this.ClrType == ClrType.ByteArray) {
				this.Value = Convert.ToBase64String ((byte[])value);
				return;
			}

			if (this.ClrType == ClrType.DateTime) {
				this.Value = ((DateTime)value).ToBinary ().ToString ();

				return;
			}

			this.Value = value.ToString ();

		}

		/// <summary>
		/// Mirrors the constructor's encodings. A Value that does not fit its type makes the
		/// matching Parse throw FormatException. A ClrType outside the handled set throws
		/// NotSupportedException.
		/// </summary>
		public object GetTypedValue ()
		{
			if (this.ClrType == ClrType.Empty)
				return null;

			if (this.ClrType == ClrType.DBNull)
				return DBNull.Value;

			if (this.ClrType == ClrType.String)
				return this.Value;

			if (this.ClrType == ClrType.Boolean)
				return Boolean.Parse (this.Value);

			if (this.ClrType == ClrType.Byte)
				return Byte.Parse (this.Value);

			if (this.ClrType == ClrType.Int16)
				return Int16.Parse (this.Value);

			if (this.ClrType == ClrType.Int32)
				return Int32.Parse (this.Value);

			if (this.ClrType == ClrType.Int64)
				return Int64.Parse (this.Value);

			if (this.ClrType == ClrType.Single)
				return Single.Parse (this.Value, NumberFormatInfo.InvariantInfo);

			if (this.ClrType == ClrType.Double)
				return Double.Parse (this.Value, NumberFormatInfo.InvariantInfo);

			if (this.ClrType == ClrType.Decimal)
				return Decimal.Parse (this.Value, NumberFormatInfo.InvariantInfo);

			if (this.ClrType == ClrType.DateTime)
				return DateTime.FromBinary (long.Parse (this.Value));

			if (this.ClrType == ClrType.Guid)
				return Guid.Parse (this.Value);

			if (this.ClrType == ClrType.ByteArray)
				return Convert.FromBase64String (this.Value);

			throw new NotSupportedException (String.Format ("Unsopported ClrType [{0}]", (int)this.ClrType));
		}

		/// <summary>
		/// Checks the supported types in order and returns the first match. Null maps to Empty, and
		/// any other type, such as char or uint, throws NotSupportedException.
		/// </summary>
		private ClrType GetClrType (ref object value)
		{
			if (value == null)
				return ClrType.Empty;

			if (value.Equals (DBNull.Value))
				return ClrType.DBNull;

			if (value is String)
				return ClrType.String;

			if (value is Boolean)
				return ClrType.Boolean;

			if (value is Byte)
				return ClrType.Byte;

			if (value is Int16)
				return ClrType.Int16;

			if (value is Int32)
				return ClrType.Int32;

			if (value is Int64)
				return ClrType.Int64;

			if (value is Single)
				return ClrType.Single;

			if (value is Double)
				return ClrType.Double;

			if (value is Decimal)
				return ClrType.Decimal;

			if (value is DateTime)
				return ClrType.DateTime;

			if (value is Guid)
				return ClrType.Guid;

			if (value is byte[])
				return ClrType.ByteArray;

			throw new NotSupportedException (String.Format ("Clr type {0} is not supported.", value.GetType ().FullName));
		}
	}

	/// <summary>
	/// Protobuf tag numbers, not declaration order, form the wire contract; Parameters uses tag 5
	/// even though it is declared second.
	/// </summary>
	[ProtoContract]
	public class DataRequest : BaseRequest
	{
		/// <summary>
		/// Stored procedure or table from where data is loaded.
		/// </summary>
		[ProtoMember(1)]
		public string Storage;

		/// <summary>
		/// List of parameters
		/// </summary>
		[ProtoMember(5)]
		public DataRequestParameterColection Parameters = new DataRequestParameterColection ();

		/// <summary>
		/// Name of the method called. User defined.
		/// </summary>
		[ProtoMember(2)]
		public string Method;

		/// <summary>
		/// Type of the method called. DataSet, DataTable, Scalar or NonQuery.
		/// </summary>
		[ProtoMember(3)]
		[System.ComponentModel.DefaultValue(DataMethodType.DataSet)]
		public DataMethodType MethodType;

		/// <summary>
		/// Command timeout in seconds.
		/// </summary>
		[ProtoMember(4)]
		[System.ComponentModel.DefaultValue(0)]
		public int Timeout;

		/// <summary>
		/// Cache key
		/// </summary>		
		[ProtoMember(6)]
		public string CacheKey;

		/// <summary>
		/// Cache duration
		/// </summary>
		[ProtoMember(7)]
		[System.ComponentModel.DefaultValue(0)]
		public int CacheDuration;

		/// <summary>
		/// Serialized DataTable
		/// </summary>
		[ProtoMember(8)]
		public Byte[] Data;


		/// <summary>
		/// Caching counts as requested only with a positive duration and a non-null key; an empty
		/// key with a positive duration still passes.
		/// </summary>
		public  bool ContainsCacheInfo ()
		{
			if (this.CacheDuration > 0 && this.CacheKey != null)
				return true;
			else
				return false;
		}

		/// <summary>
		/// Writes the table name ahead of the protobuf-serialized table. GetData reads the two back
		/// in that same order and then reassigns the name.
		/// </summary>
		public void SetData (DataTable table)
		{
			using (MemoryStream ms = new MemoryStream()) {
				StreamHelper.WriteString (ms, table.TableName);
				DataSerializer.Serialize (ms, table);
				this.Data = ms.ToArray ();
			}
		}

		public DataTable GetData ()
		{
			// Null or empty Data yields null rather than an empty table.
			if (this.Data == null || this.Data.Length == 0)
				return null;

			DataTable table = new DataTable ();
			using (MemoryStream ms = new MemoryStream(this.Data)) {
				string tableName = StreamHelper.ReadString (ms);
				table = DataSerializer.DeserializeDataTable (ms);
				table.TableName = tableName;
				return table;
			}
		}

		/// <summary>
		/// Serializes the whole request with protobuf and encodes it with UrlTokenEncode, a base64
		/// variant usable in a query string; FromQueryStringValue reverses both steps.
		/// </summary>
		public string ToQueryStringValue ()
		{
			Byte[] data = null;

			using (MemoryStream ms = new MemoryStream()) {
				Serializer.Serialize (ms, this);
				data = ms.ToArray ();
			}

			string base64String = HttpServerUtility.UrlTokenEncode (data);

			return base64String;
		}

		public static DataRequest FromQueryStringValue (string queryStringValue)
		{
			using (MemoryStream ms = new MemoryStream(HttpServerUtility.UrlTokenDecode (queryStringValue))) {
				return Serializer.Deserialize<DataRequest> (ms);
			}
		}

		public void WriteToStream (Stream outputStream)
		{
			Serializer.Serialize (outputStream, this);
		}

		public void ReadFromStream (Stream inputStream)
		{
			// Merge writes the stream's fields onto this instance instead of creating a new one,
			// so fields absent from the stream keep their current values.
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
			// The hashed buffer is the first 16 salt bytes, then the UTF-8 text of every parameter
			// Value in list order, then bytes 1 to 14 of MD5(salt); the MD5 of that buffer becomes
			// the Guid. Only parameter values enter it, so Storage, Method and the other fields do
			// not change the digest. The salt must hold at least 16 bytes or the first Write
			// throws.
			Guid digest = Guid.Empty;
			using (MemoryStream ms = new MemoryStream()) {
				// use the first 16 bytes of the salt.
				ms.Write (salt, 0, 16);

				StreamWriter sw = new StreamWriter (ms);

				using (MD5CryptoServiceProvider md5Hasher = new MD5CryptoServiceProvider()) {
					// write request values to the memory stream
					foreach (DataRequestParameter par in this.Parameters) {
						sw.Write (par.Value);
					}

					// Pushes the buffered parameter text into the stream before the salt hash is
					// appended; without this the text would be missing from the hash or out of
					// order.
					sw.Flush ();
					ms.Write (md5Hasher.ComputeHash (salt), 1, 14);
					ms.Position = 0;
					byte[] hash = md5Hasher.ComputeHash (ms);
					md5Hasher.Dispose ();

					digest = new Guid (hash);

					return digest;
				}
			}
		}


		/// <summary>
		/// Appends each request's 16-byte digest in array order and hashes the concatenation again.
		/// Reordering the array changes the result, and an empty array gives the MD5 of no bytes.
		/// </summary>
		public static Guid GenerateDigest (DataRequest[] reqArray, byte[] salt)
		{
			Guid digest;
			using (MemoryStream ms = new MemoryStream()) {
				using (MD5CryptoServiceProvider md5Hasher = new MD5CryptoServiceProvider()) {
					foreach (DataRequest req in reqArray) {
						// write request hash to the stream						
						ms.Write (req.GenerateDigest (salt).ToByteArray (), 0, 16);
					}
					ms.Position = 0;
					byte[] hash = md5Hasher.ComputeHash (ms);
					md5Hasher.Dispose ();

					digest = new Guid (hash);
					return digest;
				}
			}
		}
	}
}
