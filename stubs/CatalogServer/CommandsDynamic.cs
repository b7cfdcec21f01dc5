// Stand-in for the distributor's servers: the business-object commands whose names are built at run
// time from the objects of admin_BoObjects (bo_<Object>_GetList, bo_<Object>_Set, bu_<Entity>), used by
// the BoPanel, the boGrid panels (boGrid.<name> settings), the bulk upload and the item data table.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace CatalogServer
{
	public static partial class Commands
	{
		public static object Dynamic (Call c)
		{
			var m = Regex.Match (c.Method, "^(bo|bu)_(\\w+?)(_GetList|_Set)?$", RegexOptions.IgnoreCase);
			var obj = m.Success ? Find (Store.Table ("admin_BoObjects"), "ObjectName", m.Groups [2].Value) : null;
			if (obj == null)
				return null;
			var op = m.Groups [1].Value.ToLowerInvariant () + m.Groups [3].Value.ToLowerInvariant ();
			return op == "bo_getlist" ? BoList (c, obj, null, c.Arg ("ItemCode") ?? (c.Named.Count == 0 ? c.Arg (0) : null)) : op == "bo_set" ? BoSet (c, obj) : op == "bu" ? BulkUpload (c, obj) : null;
		}

		static string[] Fields (DataRow obj, string col) => Convert.ToString (obj [col]).Split (new[] { ';' }, StringSplitOptions.RemoveEmptyEntries);

		static DataTable BoTable (DataRow obj) => Store.Table ((string)obj ["TableName"]);

		static string[] BoColumns (DataRow obj)
		{
			var cols = Fields (obj, "KeyFields").Concat (Fields (obj, "VisibleFields")).Concat (Fields (obj, "UpdatableFields")).Distinct ().ToArray ();
			return cols.Length > 0 ? cols : BoTable (obj).Columns.Cast<DataColumn> ().Select (x => x.ColumnName).ToArray ();
		}

		/// <summary>The object's rows (its Filter; an ItemCode or a pattern when given), in the columns of the object;
		/// an item's rows come without ItemCode (the item editors send it with each save, as for the list).</summary>
		static DataSet BoList (Call c, DataRow obj, IEnumerable<DataRow> only, object item = null)
		{
			var src = BoTable (obj);
			var cols = BoColumns (obj).Where (n => item == null || !n.Equals ("ItemCode", StringComparison.OrdinalIgnoreCase)).ToArray ();
			var t = new DataTable ((string)obj ["ObjectName"]);
			foreach (var n in cols)
				t.Columns.Add (n, src.Columns [n].DataType).AutoIncrement = src.Columns [n].AutoIncrement;
			var rows = only ?? src.Select (Convert.ToString (obj ["Filter"]));
			if (item != null && src.Columns.Contains ("ItemCode"))
				rows = rows.Where (r => string.Equals (Convert.ToString (r ["ItemCode"]), Convert.ToString (item), StringComparison.OrdinalIgnoreCase));
			var pattern = c.Str ("pattern").Trim ();
			if (pattern != "")
				rows = rows.Where (r => cols.Any (n => Convert.ToString (r [n]).IndexOf (pattern, StringComparison.OrdinalIgnoreCase) >= 0));
			foreach (var r in rows)
				t.Rows.Add (cols.Select (n => r [n]).ToArray ());
			if (Convert.ToString (obj ["RowStyle"]) != "") {
				var x = t.Columns.Add ("row_style_x", typeof(string), (string)obj ["RowStyle"]);
				var s = t.Columns.Add ("row_style", typeof(string));
				foreach (DataRow r in t.Rows)
					r [s] = r [x];
				t.Columns.Remove (x);
			}
			return Store.Reply (t);
		}

		static bool IsNewKey (object v) => v == null || v is DBNull || Convert.ToString (v) is var s && (s == "" || s == "-1" || s == Guid.Empty.ToString ());

		/// <summary>
		/// SOAP (BoPanel): delete, the key values, then the updatable fields that are not keys.
		/// AppServer (boGrid): every column by name, delete and WarningAccepted; a save the object's
		/// WarnIf matches is answered by a META row (ObjType, Warning, ObjectName) until it is accepted.
		/// </summary>
		static DataSet BoSet (Call c, DataRow obj)
		{
			RequireStaff (c);
			var src = BoTable (obj);
			var keys = Fields (obj, "KeyFields");
			var upd = Fields (obj, "UpdatableFields");
			var v = new Dictionary<string, object> (c.Named, StringComparer.OrdinalIgnoreCase);
			if (!v.ContainsKey ("delete")) {
				v ["delete"] = c.Arg (0);
				var pos = keys.Concat (upd.Except (keys)).ToArray ();
				for (int i = 0; i < pos.Length; i++)
					v [pos [i]] = c.Arg (i + 1);
			}
			var row = keys.Any (k => IsNewKey (v.TryGetValue (k, out var kv) ? kv : null)) ? null
				: src.AsEnumerable ().FirstOrDefault (r => keys.All (k => string.Equals (Convert.ToString (r [k]), Convert.ToString (Val (v [k], src.Columns [k].DataType)), StringComparison.OrdinalIgnoreCase)));
			var delete = Val<bool> (v ["delete"]);
			if (!Val<bool> (obj [delete ? "AllowDelete" : row == null ? "AllowNew" : "AllowEdit"]) || delete && row == null)
				throw new CommandException (delete && row == null ? "The row does not exist" : (delete ? "Deleting" : row == null ? "Adding" : "Editing") + " is not allowed");
			var draft = src.Clone ();
			var d = draft.NewRow ();
			if (row != null)
				d.ItemArray = row.ItemArray;
			else
				foreach (var k in keys)
					d [k] = !IsNewKey (v.TryGetValue (k, out var kv) ? kv : null) ? Val (kv, draft.Columns [k].DataType)
						: draft.Columns [k].DataType == typeof(Guid) ? Guid.NewGuid () : draft.Columns [k].DataType == typeof(string) ? throw new CommandException (k + " is missing") : (object)NextId (src, k);
			foreach (var f in upd.Except (keys).Where (f => !delete && v.ContainsKey (f) && draft.Columns.Contains (f)))
				d [f] = Val (v [f], draft.Columns [f].DataType);
			draft.Rows.Add (d);
			var warn = Convert.ToString (obj ["WarnIf"]);
			if (c.Named.ContainsKey ("WarningAccepted") && !Val<bool> (v ["WarningAccepted"]) && warn != "" && draft.Select (warn).Length > 0)
				return One (NewTable ("META", "ObjType,Warning,ObjectName"), "META", obj ["WarnText"], obj ["ObjectName"]);
			if (delete) {
				src.Rows.Remove (row);
				return Success ();
			}
			if (row == null)
				row = src.Rows.Add (d.ItemArray);
			else
				row.ItemArray = d.ItemArray;
			return BoList (c, obj, new[] { row });
		}

		/// <summary>bu_&lt;Entity&gt;: the rows as a template (RefreshAction), or "set_data" with &lt;data&gt;&lt;row col=".."/&gt;&lt;/data&gt;:
		/// each row updates (or, when the object allows it, adds) the row of its keys; the reply lists them with their Result.</summary>
		static DataSet BulkUpload (Call c, DataRow obj)
		{
			RequireStaff (c);
			if (!c.Str (0).Equals ("set_data", StringComparison.OrdinalIgnoreCase))
				return BoList (c, obj, null);
			var src = BoTable (obj);
			var keys = Fields (obj, "KeyFields");
			var upd = Fields (obj, "UpdatableFields");
			var t = BoList (c, obj, new DataRow[0]).Tables [0];
			t.Columns.Add ("Result", typeof(string));
			foreach (var e in XDocument.Parse (c.Str (1)).Root.Elements ()) {
				var a = e.Attributes ().ToDictionary (x => x.Name.LocalName, x => (object)x.Value, StringComparer.OrdinalIgnoreCase);
				var row = src.AsEnumerable ().FirstOrDefault (r => keys.All (k => a.ContainsKey (k) && string.Equals (Convert.ToString (r [k]), (string)a [k], StringComparison.OrdinalIgnoreCase)));
				var res = t.Rows.Add ();
				try {
					var fields = (row == null ? keys : new string[0]).Concat (upd).Distinct ().Where (a.ContainsKey).ToList ();
					var vals = fields.Select (f => Val (a [f], src.Columns [f].DataType)).ToList ();
					if (row == null && !Val<bool> (obj ["AllowNew"])) {
						res ["Result"] = "unknown";
						continue;
					}
					res ["Result"] = row == null ? "added" : "updated";
					row = row ?? src.NewRow ();
					for (int i = 0; i < fields.Count; i++)
						row [fields [i]] = vals [i];
					if (row.RowState == DataRowState.Detached)
						src.Rows.Add (row);
				} catch (Exception x) when (x is FormatException || x is InvalidCastException || x is OverflowException || x is ArgumentException || x is DataException) {
					res ["Result"] = x.Message;
					row = null;
				} finally {
					foreach (DataColumn col in t.Columns)
						if (col.ColumnName != "Result")
							try {
								res [col] = row != null ? row [col.ColumnName] : a.TryGetValue (col.ColumnName, out var o) ? Val (o, col.DataType) : DBNull.Value;
							} catch (FormatException) {
							}
				}
			}
			return Store.Reply (t);
		}

		public static object bo_GetObjects (Call c) =>
			Store.Reply (Store.Table ("admin_BoObjects").DefaultView.ToTable ("Objects", false, "ObjectName", "Storage", "Caption", "Title", "Description",
				"AllowEdit", "AllowDelete", "AllowNew", "VisibleFields", "KeyFields", "UpdatableFields", "AutoFillList"));
	}
}
