// Stand-in for the distributor's servers: their database, as small XML DataSet files in data/,
// loaded at start and changed in memory by the commands.
using System;
using System.Data;
using System.IO;
using System.Linq;

namespace CatalogServer
{
	public static class Store
	{
		public static readonly DataSet Data = new DataSet ("Store");
		public static string Root;

		/// <summary>Loads every data/*.xml file (a table written by WriteXml with its schema).</summary>
		public static void Load (string root)
		{
			Root = root;
			lock (Data) {
				Data.Tables.Clear ();
				foreach (var file in Directory.GetFiles (Path.Combine (root, "data"), "*.xml").OrderBy (f => f)) {
					var t = new DataTable ();
					t.ReadXml (file);
					Data.Tables.Add (t);
				}
			}
		}

		public static DataTable Table (string name)
		{
			return Data.Tables [name] ?? throw new CommandException ("No table " + name);
		}

		/// <summary>A reply DataSet holding copies of the given tables, in order.</summary>
		public static DataSet Reply (params DataTable[] tables)
		{
			var ds = new DataSet ("Reply");
			foreach (var t in tables) {
				var copy = t.DataSet == ds || t.DataSet != null ? t.Copy () : t;
				if (ds.Tables.Contains (copy.TableName))
					copy.TableName = copy.TableName + ds.Tables.Count;
				ds.Tables.Add (copy);
			}
			return ds;
		}
	}
}
