/*
 * Holds the protobuf-encoded reply to a file request: returned files, extra data, and an overall
 * success flag with error text.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;
using ProtoBuf;
using System.Web;
using System.Data.SqlTypes;
using System.ComponentModel;

namespace SolroRel.AppServer.Client
{
	[ProtoContract]
	public class FileResponse
	{
		/// <summary>
		/// List of returned <see cref="FileObject"/> instances.
		/// </summary>
		[ProtoMember(1)]
		public FileObject[] Files = new FileObject[0];

		/// <summary>
		/// Tag numbers, not declaration order, define the wire layout, so FileData keeps tag 4.
		/// </summary>
		[ProtoMember(4)]
		public byte[] FileData;

		[ProtoMember(2)]
		[System.ComponentModel.DefaultValue(true)]
		public bool Success = true;

		[ProtoMember(3)]
		[System.ComponentModel.DefaultValue("")]
		public String ErrorDescription = "";

		public void WriteToStream (Stream outputStream)
		{
			Serializer.Serialize (outputStream, this);
		}

		/// <summary>
		/// Merges onto this instance, so fields absent from the stream keep their initial values;
		/// Success, for example, stays true.
		/// </summary>
		public void ReadFromStream (Stream inputStream)
		{
			Serializer.Merge (inputStream, this);
		}
	}
}
