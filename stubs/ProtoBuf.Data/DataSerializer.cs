// Stand-in for ProtoBuf.Data.DataSerializer of the protobuf-net-data package, which no registry
// here serves. Only the members SolroRel.AppServer.Client calls. Its own binary layout (not the
// package's): tables, each with its name, columns (name, type) and rows; values carry a null flag.
// It reads exactly what it needs, so it works on non-seekable streams (GZip, crypto).
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;

namespace ProtoBuf.Data
{
	public static class DataSerializer
	{
		static readonly Type[] Types = {
			typeof(string), typeof(short), typeof(int), typeof(long), typeof(bool), typeof(byte),
			typeof(decimal), typeof(double), typeof(float), typeof(DateTime), typeof(Guid), typeof(byte[]), typeof(char)
		};

		public static void Serialize (Stream stream, DataTable table)
		{
			var w = new BinaryWriter (stream, Encoding.UTF8);
			WriteTable (w, table);
			w.Write (false);
			w.Flush ();
		}

		public static void Serialize (Stream stream, DataSet dataSet)
		{
			var w = new BinaryWriter (stream, Encoding.UTF8);
			foreach (DataTable table in dataSet.Tables)
				WriteTable (w, table);
			w.Write (false);
			w.Flush ();
		}

		public static DataTable DeserializeDataTable (Stream stream)
		{
			var r = new BinaryReader (stream, Encoding.UTF8);
			var tables = ReadTables (r);
			return tables.Count > 0 ? tables [0] : new DataTable ();
		}

		/// <summary>
		/// Every table is read into memory before the reader is returned, unlike protobuf-net-data,
		/// whose reader pulls rows from the stream as they are read.
		/// </summary>
		public static IDataReader Deserialize (Stream stream)
		{
			var ds = new DataSet ();
			foreach (var t in ReadTables (new BinaryReader (stream, Encoding.UTF8)))
				ds.Tables.Add (t);
			return ds.CreateDataReader ();
		}

		public static DataSet DeserializeDataSet (Stream stream, params string[] tables)
		{
			var ds = new DataSet ();
			var read = ReadTables (new BinaryReader (stream, Encoding.UTF8));
			for (int i = 0; i < read.Count; i++) {
				if (tables != null && i < tables.Length && !String.IsNullOrEmpty (tables [i]))
					read [i].TableName = tables [i];
				ds.Tables.Add (read [i]);
			}
			return ds;
		}

		static void WriteTable (BinaryWriter w, DataTable table)
		{
			w.Write (true);
			w.Write (table.TableName ?? "");
			w.Write (table.Columns.Count);
			var codes = new int[table.Columns.Count];
			for (int i = 0; i < codes.Length; i++) {
				DataColumn col = table.Columns [i];
				codes [i] = Array.IndexOf (Types, col.DataType);
				if (codes [i] < 0)
					codes [i] = 0; // other types travel as their string form
				w.Write (col.ColumnName);
				w.Write (codes [i]);
			}
			foreach (DataRow row in table.Rows) {
				if (row.RowState == DataRowState.Deleted)
					continue;
				w.Write (true);
				for (int i = 0; i < codes.Length; i++) {
					object v = row [i];
					w.Write (v == DBNull.Value);
					if (v != DBNull.Value)
						WriteValue (w, codes [i], v);
				}
			}
			w.Write (false);
		}

		static void WriteValue (BinaryWriter w, int code, object v)
		{
			switch (code) {
			case 1: w.Write ((short)v); break;
			case 2: w.Write ((int)v); break;
			case 3: w.Write ((long)v); break;
			case 4: w.Write ((bool)v); break;
			case 5: w.Write ((byte)v); break;
			case 6: w.Write ((decimal)v); break;
			case 7: w.Write ((double)v); break;
			case 8: w.Write ((float)v); break;
			case 9: w.Write (((DateTime)v).ToBinary ()); break;
			case 10: w.Write (((Guid)v).ToByteArray ()); break;
			case 11: var b = (byte[])v; w.Write (b.Length); w.Write (b); break;
			case 12: w.Write ((int)(char)v); break;
			default: w.Write (Convert.ToString (v, System.Globalization.CultureInfo.InvariantCulture)); break;
			}
		}

		static object ReadValue (BinaryReader r, int code)
		{
			switch (code) {
			case 1: return r.ReadInt16 ();
			case 2: return r.ReadInt32 ();
			case 3: return r.ReadInt64 ();
			case 4: return r.ReadBoolean ();
			case 5: return r.ReadByte ();
			case 6: return r.ReadDecimal ();
			case 7: return r.ReadDouble ();
			case 8: return r.ReadSingle ();
			case 9: return DateTime.FromBinary (r.ReadInt64 ());
			case 10: return new Guid (r.ReadBytes (16));
			case 11: return r.ReadBytes (r.ReadInt32 ());
			case 12: return (char)r.ReadInt32 ();
			default: return r.ReadString ();
			}
		}

		static List<DataTable> ReadTables (BinaryReader r)
		{
			var list = new List<DataTable> ();
			while (r.ReadBoolean ()) {
				var table = new DataTable (r.ReadString ());
				int count = r.ReadInt32 ();
				var codes = new int[count];
				for (int i = 0; i < count; i++) {
					string name = r.ReadString ();
					codes [i] = r.ReadInt32 ();
					table.Columns.Add (name, Types [codes [i]]);
				}
				var values = new object[count];
				table.BeginLoadData ();
				while (r.ReadBoolean ()) {
					for (int i = 0; i < count; i++)
						values [i] = r.ReadBoolean () ? DBNull.Value : ReadValue (r, codes [i]);
					table.Rows.Add (values);
				}
				table.EndLoadData ();
				table.AcceptChanges ();
				list.Add (table);
			}
			return list;
		}
	}
}
