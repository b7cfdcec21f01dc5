// Stand-in for the distributor's servers: the staff commands on items and pictures (photos saved where
// the image URL serves them, first and alternative photos, custom alternatives and cross references,
// copying applications and specifications), the slideshow editor, users, settings and translations.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace CatalogServer
{
	public static partial class Commands
	{
		static readonly Guid NewPhotoGuid = new Guid ("00000000-0000-0000-0000-000000000001");

		// ---------------------------------------------------------------- photos

		static bool PhotoExists (Guid g) => Files.GetPhoto (g) != null;

		/// <summary>Stores an image (PNG, JPEG, GIF or BMP) where the image URL serves it.</summary>
		static void SavePhoto (Guid g, byte[] d)
		{
			if (g == Guid.Empty || d == null || d.Length < 4 || !(d [0] == 0x89 && d [1] == 'P' || d [0] == 0xFF && d [1] == 0xD8 || d [0] == 'G' && d [1] == 'I' || d [0] == 'B' && d [1] == 'M'))
				throw new CommandException ("Not an image");
			Files.SetPhoto (g, d);
		}

		/// <summary>Links a stored photo to an item (first photo when asked or when the item has none).</summary>
		static DataSet LinkPhoto (string itemCode, Guid g, bool first)
		{
			var item = Item (itemCode);
			var pics = Store.Table ("ItemPhotos");
			var own = pics.AsEnumerable ().Where (r => (string)r ["ItemCode"] == (string)item ["ItemCode"]).ToList ();
			var sort = own.Select (r => (int)r ["SortNr"]).DefaultIfEmpty ();
			var row = own.FirstOrDefault (r => (Guid)r ["PhotoGuid"] == g);
			if (g != Guid.Empty && row == null)
				row = pics.Rows.Add (item ["ItemCode"], g, sort.Max () + 1);
			if (first && row != null)
				row ["SortNr"] = sort.Min () - 1;
			if (first || item.IsNull ("FirstPhotoGuid"))
				item ["FirstPhotoGuid"] = g == Guid.Empty ? (object)DBNull.Value : g;
			return Success ();
		}

		public static object admin_SetPhoto (Call c)
		{
			RequireStaff (c);
			SavePhoto (Val<Guid> (c.Arg (0)), Val<byte[]> (c.Arg (1)));
			return Success ();
		}

		/// <summary>SOAP: itemCode, guid, bytes; AppServer: ItemCode, PhotoGuid, ImageData.</summary>
		public static object admin_SetItemPhoto (Call c)
		{
			RequireStaff (c);
			var named = c.Named.ContainsKey ("ImageData");
			var g = Val<Guid> (named ? c.Arg ("PhotoGuid") : c.Arg (1));
			SavePhoto (g, Val<byte[]> (named ? c.Arg ("ImageData") : c.Arg (2)));
			return LinkPhoto (named ? c.Str ("ItemCode") : c.Str (0), g, false);
		}

		public static object admin_SetFirstPhoto (Call c)
		{
			RequireStaff (c);
			SavePhoto (Val<Guid> (c.Arg (1)), Val<byte[]> (c.Arg (2)));
			return LinkPhoto (c.Str (0), Val<Guid> (c.Arg (1)), true);
		}

		public static object admin_SetFirstPhotoGuid (Call c)
		{
			RequireStaff (c);
			var g = Val<Guid> (c.Arg (1));
			if (g != Guid.Empty && !PhotoExists (g))
				throw new CommandException ("No image " + g);
			return LinkPhoto (c.Str (0), g, true);
		}

		/// <summary>The photos of the item, of the items sharing one of its cross references and of its
		/// custom alternatives; then a row for a new photo and one that removes the first photo.</summary>
		public static object admin_GetAltPhotos (Call c)
		{
			RequireStaff (c);
			var item = Item (c.Str (0));
			var code = (string)item ["ItemCode"];
			var cross = Store.Table ("ItemCross").AsEnumerable ();
			var refs = cross.Where (r => (string)r ["ItemCode"] == code).Select (r => (string)r ["RefNo"]).ToList ();
			var codes = new[] { code }.Concat (cross.Where (r => refs.Contains ((string)r ["RefNo"])).Select (r => (string)r ["ItemCode"]))
				.Concat (Store.Table ("admin_ItemCustomAlt").AsEnumerable ().Where (r => (string)r ["ItemCode"] == code).Select (r => (string)r ["AltItemCode"])).Distinct ().ToList ();
			var t = NewTable ("AltPhotos", "Marke,ArtNr,DocGuid:g");
			foreach (var p in Store.Table ("ItemPhotos").AsEnumerable ().Where (r => codes.Contains ((string)r ["ItemCode"])).OrderBy (r => codes.IndexOf ((string)r ["ItemCode"])).ThenBy (r => r ["SortNr"])) {
				var brand = Find (Store.Table ("Brands"), "BrandId", Find (Store.Table ("Items"), "ItemCode", p ["ItemCode"])? ["BrandId"]);
				if (!t.AsEnumerable ().Any (r => (Guid)r ["DocGuid"] == (Guid)p ["PhotoGuid"]))
					t.Rows.Add (brand? ["Name"] ?? "", p ["ItemCode"], p ["PhotoGuid"]);
			}
			t.Rows.Add ("(new photo)", "", NewPhotoGuid);
			t.Rows.Add ("(no photo)", "", Guid.Empty);
			return Store.Reply (t);
		}

		// ---------------------------------------------------------------- custom alternatives and cross references

		public static object admin_ItemCustomAlt_Get (Call c)
		{
			RequireStaff (c);
			return Store.Reply (AltRows (Store.Table ("admin_ItemCustomAlt").AsEnumerable ().Where (r => (string)r ["ItemCode"] == (string)Item (c.Str (0)) ["ItemCode"])));
		}

		static DataTable AltRows (IEnumerable<DataRow> rows)
		{
			var t = NewTable ("ItemCustomAlt", "aa:i,ItemCode,AltItemCode,AltItemDescription,Comment");
			foreach (var r in rows)
				t.Rows.Add (r ["aa"], r ["ItemCode"], r ["AltItemCode"], Find (Store.Table ("Items"), "ItemCode", r ["AltItemCode"])? ["Description"], r ["Comment"]);
			return t;
		}

		/// <summary>delete, aa (-1 = new), ItemCode, AltItemCode, Comment.</summary>
		public static object admin_ItemCustomAlt_Set (Call c)
		{
			RequireStaff (c);
			var t = Store.Table ("admin_ItemCustomAlt");
			var row = SetCustom (c, t);
			if (row == null)
				return Success ();
			var alt = (string)Item (c.Str (3)) ["ItemCode"];
			if (alt == (string)row ["ItemCode"])
				throw new CommandException ("An item is not its own alternative");
			row ["AltItemCode"] = alt;
			row ["Comment"] = c.Str (4);
			if (row.RowState == DataRowState.Detached)
				t.Rows.Add (row);
			return Store.Reply (AltRows (new[] { row }));
		}

		/// <summary>The row of aa (delete, aa, ItemCode, ...) or a new one; null once deleted.</summary>
		static DataRow SetCustom (Call c, DataTable t)
		{
			var aa = Val<int> (c.Arg (1), -1);
			var row = aa == -1 ? null : Find (t, "aa", aa) ?? throw new CommandException ("The row does not exist");
			if (Val<bool> (c.Arg (0))) {
				if (row != null)
					t.Rows.Remove (row);
				return null;
			}
			if (row == null) {
				row = t.NewRow ();
				row ["aa"] = NextId (t, "aa");
				row ["ItemCode"] = Item (c.Str (2)) ["ItemCode"];
			}
			return row;
		}

		public static object admin_ItemCustomCross_Get (Call c)
		{
			RequireStaff (c);
			var code = (string)Item (c.Str (0)) ["ItemCode"];
			var t = Store.Table ("admin_ItemCustomCross");
			var reply = t.Clone ();
			foreach (var r in t.AsEnumerable ().Where (r => (string)r ["ItemCode"] == code))
				reply.ImportRow (r);
			return Store.Reply (reply);
		}

		/// <summary>delete, aa (-1 = new), ItemCode, RefNo, Competitor; kept in the item's cross references too.</summary>
		public static object admin_ItemCustomCross_set (Call c)
		{
			RequireStaff (c);
			var t = Store.Table ("admin_ItemCustomCross");
			var cross = Store.Table ("ItemCross");
			if (!Val<bool> (c.Arg (0)) && c.Str (3).Trim () == "")
				throw new CommandException ("The reference number is missing");
			var old = Find (t, "aa", Val<int> (c.Arg (1), -1));
			if (old != null)
				foreach (var r in cross.AsEnumerable ().Where (r => r ["ItemCode"].Equals (old ["ItemCode"]) && r ["RefNo"].Equals (old ["RefNo"]) && r ["Competitor"].Equals (old ["Competitor"])).ToList ())
					cross.Rows.Remove (r);
			var row = SetCustom (c, t);
			if (row == null)
				return Success ();
			row ["RefNo"] = c.Str (3).Trim ();
			row ["Competitor"] = c.Str (4).Trim ();
			if (row.RowState == DataRowState.Detached)
				t.Rows.Add (row);
			cross.Rows.Add (row ["ItemCode"], row ["Competitor"], row ["RefNo"]);
			var reply = t.Clone ();
			reply.ImportRow (row);
			return Store.Reply (reply);
		}

		/// <summary>CopyAppsTo / CopySpecsTo toItemCode (lines it lacks), DeleteApps / DeleteSpecs.</summary>
		public static object bo_Item_Action (Call c)
		{
			RequireStaff (c);
			var code = (string)Item (c.Str ("ItemCode")) ["ItemCode"];
			var action = c.Str ("action");
			var apps = action.IndexOf ("Apps", StringComparison.OrdinalIgnoreCase) >= 0;
			var t = Store.Table (apps ? "ItemApps" : "ItemSpecs");
			var what = apps ? "applications" : "specifications";
			var mine = t.AsEnumerable ().Where (r => (string)r ["ItemCode"] == code).ToList ();
			if (action.StartsWith ("Delete", StringComparison.OrdinalIgnoreCase)) {
				mine.ForEach (t.Rows.Remove);
				return Success ($"{mine.Count} {what} deleted from {code}");
			}
			if (!action.StartsWith ("Copy", StringComparison.OrdinalIgnoreCase))
				throw new CommandException ("Unknown action " + action);
			var to = (string)Item (c.Str ("toItemCode")) ["ItemCode"];
			if (to == code)
				throw new CommandException ("Choose another item");
			var key = apps ? "TypeId" : "SpecLine";
			var theirs = t.AsEnumerable ().Where (r => (string)r ["ItemCode"] == to).ToList ();
			var add = mine.Where (r => !theirs.Any (x => x [key].Equals (r [key]))).ToList ();
			var nr = theirs.Select (r => apps ? 0 : (int)r ["SortNr"]).DefaultIfEmpty ().Max ();
			foreach (var r in add) {
				var n = t.Rows.Add (r.ItemArray);
				n ["ItemCode"] = to;
				if (!apps)
					n ["SortNr"] = nr += 10;
			}
			return Success ($"{add.Count} {what} copied to {to}");
		}

		// ---------------------------------------------------------------- slideshow

		public static object admin_Slideshow_GetList (Call c)
		{
			RequireStaff (c);
			var t = new DataView (Store.Table ("Slideshow"), "", "SortNr", DataViewRowState.CurrentRows).ToTable ();
			t.Columns.Add ("Image", typeof(byte[]));
			return Store.Reply (t);
		}

		/// <summary>delete, aa (-1 = new), PhotoGuid, Description, SortNr (-1 = last), IsActive.</summary>
		public static object admin_Slideshow_SetItem (Call c)
		{
			RequireStaff (c);
			var t = Store.Table ("Slideshow");
			var aa = Val<int> (c.Arg (1), -1);
			var row = aa == -1 ? null : Find (t, "aa", aa) ?? throw new CommandException ("The slide does not exist");
			if (Val<bool> (c.Arg (0))) {
				if (row != null)
					t.Rows.Remove (row);
				return Success ();
			}
			var g = Val<Guid> (c.Arg (2));
			if (!PhotoExists (g))
				throw new CommandException ("No image " + g);
			row = row ?? t.Rows.Add (NextId (t, "aa"));
			var nr = Val<int> (c.Arg (4), -1);
			row ["PhotoGuid"] = g;
			row ["Description"] = c.Str (3);
			row ["SortNr"] = nr >= 0 ? nr : t.AsEnumerable ().Where (r => r != row && !r.IsNull ("SortNr")).Select (r => (int)r ["SortNr"]).DefaultIfEmpty ().Max () + 1;
			row ["IsActive"] = Val<bool> (c.Arg (5), true);
			var reply = t.Clone ();
			reply.ImportRow (row);
			return Store.Reply (reply);
		}

		// ---------------------------------------------------------------- users, settings, translations, lookups

		public static object admin_GetUsers (Call c)
		{
			RequireStaff (c);
			var t = NewTable ("Users", "aa:i,ZgUserGuid:g,OsUserName,CustomerCode,CustomerName,Roles,IsBanned:b,Sessions:i,LastActivityDate:d,Modified:d,SwVersion");
			var sessions = Store.Table ("Sessions").AsEnumerable ();
			foreach (DataRow u in Store.Table ("Users").Rows)
				t.Rows.Add (t.Rows.Count + 1, u ["ZgUserGuid"], u ["OsUserName"], u ["CustomerCode"], Find (Store.Table ("Customers"), "CustomerCode", u ["CustomerCode"])? ["CustomerName"],
					u ["Roles"], u ["IsBanned"], sessions.Count (s => s ["ZgUserGuid"].Equals (u ["ZgUserGuid"])), u ["LastActivityDate"], u ["Created"], u ["SwVersion"]);
			return Store.Reply (t);
		}

		public static object SwSettings_GetAllEntries (Call c)
		{
			RequireStaff (c);
			return Store.Reply (Store.Table ("SwSettings"));
		}

		/// <summary>Id (-1 = new), Code, SortNr, Value, Roles, ValueType; answers the stored row.</summary>
		public static object SwSettings_SetEntry (Call c)
		{
			RequireStaff (c);
			var t = Store.Table ("SwSettings");
			var code = c.Str (1).Trim ();
			if (code == "")
				throw new CommandException ("The code is missing");
			var id = Val<int> (c.Arg (0), -1);
			var sortNr = Val<int> (c.Arg (2), 10);
			var row = id < 0 ? t.Rows.Add (NextId (t, "Id")) : Find (t, "Id", id) ?? throw new CommandException ("No setting " + id);
			row ["Code"] = code;
			row ["SortNr"] = sortNr;
			row ["Value"] = c.Str (3);
			row ["Roles"] = c.Str (4);
			row ["ValueType"] = c.Str (5);
			var reply = t.Clone ();
			reply.ImportRow (row);
			return Store.Reply (reply);
		}

		public static object SwLang_SetEntry (Call c)
		{
			RequireStaff (c);
			var t = Store.Table ("SwLang");
			if (c.Str (0).Trim () == "")
				throw new CommandException ("The key is missing");
			(Find (t, "Code", c.Str (0)) ?? t.Rows.Add (c.Str (0))) ["Value"] = c.Str (1);
			return "";
		}

		/// <summary>Lookups of the configurable grids, each keyed by its first column's name.</summary>
		public static object cat_GenericData_GetLookups (Call c)
		{
			var cust = NewTable ("CustomerCode", "CustomerCode,CustomerName");
			foreach (DataRow r in Store.Table ("Customers").Rows)
				cust.Rows.Add (r ["CustomerCode"], $"{r ["CustomerCode"]} {r ["CustomerName"]}");
			var comp = NewTable ("Competitor", "Competitor,Name");
			foreach (DataRow r in Store.Table ("admin_Competitors").Rows)
				comp.Rows.Add (r ["Name"], $"{r ["Name"]} ({r ["Country"]})");
			return Store.Reply (cust, comp);
		}
	}
}
