// Stand-in for the distributor's servers: catalogue commands (code, full-text, general, vehicle and
// cars searches, item lists, new items, item details, stock, slideshow, customers).
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace CatalogServer
{
	public static partial class Commands
	{
		const string ItemColumns = "ItemCode,Description,Brand,Category,FirstPhotoGuid:g,RetailPrice:m,NetPrice:m,QtyMultiplier:i,QtyInCart:i,AvailableQty:i,AvailabilityFlag:i,IsNew:b";

		internal static int StockOf (string code) => Rows ("Stock").Where (r => (string)r ["ItemCode"] == code).Sum (r => (int)r ["Qty"]);

		internal static int Availability (int qty) => qty <= 0 ? 0 : qty < 5 ? 1 : 2;

		static string Name (string table, string key, object id) => Rows (table).FirstOrDefault (r => r [key].Equals (id))? ["Name"] as string ?? "";

		/// <summary>The item grid rows of the given codes (in order, once each) with the session customer's net price (a valid
		/// special price, else the retail price less the customer's discount) and cart quantity.</summary>
		internal static DataTable ItemTable (Call c, IEnumerable<string> codes)
		{
			var cust = c.Session == null ? null : CustomerRow (Customer (c));
			var discount = cust == null ? 0m : (decimal)cust ["DiscountPct"];
			var t = NewTable ("Items", ItemColumns);
			foreach (var code in codes.Distinct ()) {
				var i = Rows ("Items").FirstOrDefault (r => (string)r ["ItemCode"] == code);
				if (i == null)
					continue;
				var inCart = Rows ("Cart").FirstOrDefault (r => cust != null && r ["CustomerCode"].Equals (cust ["CustomerCode"]) && (string)r ["ItemCode"] == code);
				var qty = StockOf (code);
				var special = cust == null || !Store.Data.Tables.Contains ("admin_SpecialPrices") ? null : Rows ("admin_SpecialPrices").FirstOrDefault (s => s ["CustomerCode"].Equals (cust ["CustomerCode"])
					&& (string)s ["ItemCode"] == code && !(s ["ValidFrom"] is DateTime from && from > DateTime.Now) && !(s ["ValidUntil"] is DateTime until && until < DateTime.Today));
				t.Rows.Add (code, i ["Description"], Name ("Brands", "BrandId", i ["BrandId"]), Name ("Categories", "CategoryId", i ["CategoryId"]), i ["FirstPhotoGuid"], i ["RetailPrice"],
					special? ["NetPrice"] as decimal? ?? Math.Round ((decimal)i ["RetailPrice"] * (100 - discount) / 100, 2), i ["QtyMultiplier"], inCart? ["Qty"] ?? 0, qty, Availability (qty), i ["IsNew"]);
			}
			return t;
		}

		internal static DataSet Items (Call c, IEnumerable<string> codes) => Store.Reply (ItemTable (c, codes));

		static string Norm (string s) => new string ((s ?? "").Where (char.IsLetterOrDigit).ToArray ()).ToUpperInvariant ();

		static IEnumerable<string> AllCodes => Rows ("Items").Select (r => (string)r ["ItemCode"]);

		/// <summary>Item codes and cross reference numbers containing the pattern (as cat_GetMatchingItems2 matches them, so a
		/// cross reference sent by GoToRefNo is found); fullTcd would add the whole TCD, which has no data here.</summary>
		public static object cat_GetMatchingPatterns (Call c)
		{
			var p = Norm (c.Str (0));
			var t = NewTable ("Patterns", "match");
			if (p != "") {
				var refs = Rows ("ItemCross").Select (r => (string)r ["RefNo"]);
				foreach (var m in AllCodes.Concat (refs).Where (x => Norm (x).Contains (p)).Distinct ().OrderBy (x => x).Take (50))
					t.Rows.Add (m);
			}
			return Store.Reply (t);
		}

		/// <summary>Items whose code or cross reference contains the pattern; ("", tcdMode, itemCode) gives that one item.</summary>
		public static object cat_GetMatchingItems2 (Call c)
		{
			if (c.Str (0) == "" && c.Args.Length > 2)
				return Items (c, new[] { c.Str (2) });
			var p = Norm (c.Str (0));
			var byRef = Rows ("ItemCross").Where (r => Norm ((string)r ["RefNo"]).Contains (p)).Select (r => (string)r ["ItemCode"]);
			return Items (c, p == "" ? new string[0] : AllCodes.Where (x => Norm (x).Contains (p)).Concat (byRef));
		}

		/// <summary>Items where every word occurs in the code, description, brand, category or a cross reference.</summary>
		public static object cat_GetItems_FullText (Call c)
		{
			var words = c.Str (0).ToUpperInvariant ().Split (new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
			var all = ItemTable (c, AllCodes);
			var hits = all.Rows.Cast<DataRow> ().Where (r => {
				var text = string.Join (" ", r ["ItemCode"], r ["Description"], r ["Brand"], r ["Category"],
					string.Join (" ", Rows ("ItemCross").Where (x => x ["ItemCode"].Equals (r ["ItemCode"])).Select (x => x ["RefNo"]))).ToUpperInvariant ();
				return words.Length > 0 && words.All (text.Contains);
			});
			return Items (c, hits.Select (r => (string)r ["ItemCode"]));
		}

		public static object cat_GetNewItems (Call c) =>
			Items (c, Rows ("Items").Where (r => (bool)r ["IsNew"]).OrderByDescending (r => r ["Created"]).Select (r => (string)r ["ItemCode"]));

		static IEnumerable<DataRow> TypesOf (string itemCode) =>
			Rows ("ItemApps").Where (a => (string)a ["ItemCode"] == itemCode).Select (a => Rows ("ModelTypes").FirstOrDefault (t => t ["TypeId"].Equals (a ["TypeId"]))).Where (t => t != null);

		static DataRow ModelOf (DataRow type) => Rows ("Models").First (m => m ["ModelId"].Equals (type ["ModelId"]));

		static string Vehicle (DataRow type) =>
			$"{Name ("Makes", "MakeId", ModelOf (type) ["MakeId"])} {type ["Name"]} · {type ["Engine"]} · {type ["PowerKw"]} kW ({type ["YearFrom"]}-{type ["YearTo"]})";

		/// <summary>makeId -1: the makes the item fits (Id, Name); else the item's vehicles of that make.</summary>
		public static object cat_GetItemApps2 (Call c)
		{
			var types = TypesOf (c.Str (0)).ToList ();
			if (Int (c.Arg (1)) == -1) {
				var makes = NewTable ("Makes", "Id:i,Name");
				foreach (var id in types.Select (t => ModelOf (t) ["MakeId"]).Distinct ())
					makes.Rows.Add (id, Name ("Makes", "MakeId", id));
				return Store.Reply (makes);
			}
			var apps = NewTable ("Applications", "Model,ModelType,Engine,PowerKw:i,YearFrom:i,YearTo:i");
			foreach (var t in types.Where (t => ModelOf (t) ["MakeId"].Equals (Int (c.Arg (1)))))
				apps.Rows.Add (ModelOf (t) ["Name"], t ["Name"], t ["Engine"], t ["PowerKw"], t ["YearFrom"], t ["YearTo"]);
			return Store.Reply (apps);
		}

		public static object cat_GetItemCross2 (Call c)
		{
			var t = NewTable ("Cross", "Competitor,RefNo");
			foreach (var r in Rows ("ItemCross").Where (r => (string)r ["ItemCode"] == c.Str (0)))
				t.Rows.Add (r ["Competitor"], r ["RefNo"]);
			return Store.Reply (t);
		}

		static IEnumerable<Guid> PhotosOf (string code) =>
			Rows ("ItemPhotos").Where (r => (string)r ["ItemCode"] == code).OrderBy (r => r ["SortNr"]).Select (r => (Guid)r ["PhotoGuid"]);

		/// <summary>The spec lines; a second table gives the technical drawing's URL (the item's second photo) when it has one.</summary>
		public static object cat_GetItemSpecs (Call c)
		{
			var specs = NewTable ("Specs", "SpecLine");
			foreach (var r in Rows ("ItemSpecs").Where (r => (string)r ["ItemCode"] == c.Str (0)).OrderBy (r => r ["SortNr"]))
				specs.Rows.Add (r ["SpecLine"]);
			var drawing = PhotosOf (c.Str (0)).Skip (1).Take (1).ToList ();
			if (drawing.Count == 0)
				return Store.Reply (specs);
			var t = NewTable ("Drawing", "ItemCode,DrawingUrl");
			t.Rows.Add (c.Str (0), Server.BaseUrl + "images/" + drawing [0]);
			return Store.Reply (specs, t);
		}

		public static object cat_GetItemPics (Call c)
		{
			var t = NewTable ("Photos", "PhotoGuid:g");
			foreach (var g in PhotosOf (c.Str (0)))
				t.Rows.Add (g);
			return Store.Reply (t);
		}

		public static object cat_GetItemTransactions (Call c)
		{
			var cust = Customer (c, c.Str (0));
			var t = NewTable ("Transactions", "DocDate:d,DocumentCode,DocType,Qty:i,Price:m,LineValue:m");
			foreach (var l in Rows ("DocumentLines").Where (l => (string)l ["ItemCode"] == c.Str (1)))
				foreach (var d in Rows ("Documents").Where (d => d ["DocumentId"].Equals (l ["DocumentId"]) && (string)d ["CustomerCode"] == cust))
					t.Rows.Add (d ["DocDate"], d ["DocumentCode"], d ["DocType"], l ["Qty"], l ["Price"], (int)l ["Qty"] * (decimal)l ["Price"]);
			t.DefaultView.Sort = "DocDate DESC";
			return Store.Reply (t.DefaultView.ToTable ());
		}

		public static object web_GetStock (Call c)
		{
			var t = NewTable ("Stock", "Warehouse,AvailableQty:i,Status");
			foreach (var r in Rows ("Stock").Where (r => (string)r ["ItemCode"] == c.Str (1)))
				t.Rows.Add (r ["Warehouse"], r ["Qty"], new[] { "Out of stock", "Low", "Available" } [Availability ((int)r ["Qty"])]);
			return Store.Reply (t);
		}

		internal static DataTable StockTable (IEnumerable<string> codes)
		{
			var t = NewTable ("Stock", "ItemCode,AvailableQty:i,AvailabilityFlag:i");
			foreach (var code in codes.Distinct ().Where (x => Rows ("Items").Any (r => (string)r ["ItemCode"] == x)))
				t.Rows.Add (code, StockOf (code), Availability (StockOf (code)));
			return t;
		}

		/// <summary>(CustomerCode, codes joined by ";", forOrder[, roles]): live stock by item.</summary>
		public static object web_GetStockExt (Call c) => Store.Reply (StockTable (c.Str (1).Split (';')));

		// --- vehicle application search: make > year > model > type > category tree > items

		public static object cat_AppSearch_GetMakes (Call c)
		{
			var t = NewTable ("Makes", "Id:i,Name");
			foreach (var r in Rows ("Makes").OrderBy (r => r ["Name"]))
				t.Rows.Add (r ["MakeId"], r ["Name"]);
			return Store.Reply (t);
		}

		static IEnumerable<DataRow> ModelsOf (int makeId, int year) =>
			Rows ("Models").Where (m => (int)m ["MakeId"] == makeId && (year <= 0 || (int)m ["YearFrom"] <= year && year <= (int)m ["YearTo"]));

		public static object cat_AppSearch_GetModelYears (Call c)
		{
			var t = NewTable ("Years", "Id:i,Name");
			var models = ModelsOf (Int (c.Arg (0)), 0).ToList ();
			if (models.Count > 0)
				for (int y = models.Max (m => (int)m ["YearTo"]); y >= models.Min (m => (int)m ["YearFrom"]); y--)
					t.Rows.Add (y, y.ToString ());
			return Store.Reply (t);
		}

		public static object cat_AppSearch_GetModels (Call c)
		{
			var t = NewTable ("Models", "Id:i,Name,YearFrom:i,YearTo:i");
			foreach (var m in ModelsOf (Int (c.Arg (0)), Int (c.Arg (1))))
				t.Rows.Add (m ["ModelId"], m ["Name"], m ["YearFrom"], m ["YearTo"]);
			return Store.Reply (t);
		}

		public static object cat_AppSearch_GetModelTypes (Call c)
		{
			int year = Int (c.Arg (1));
			var t = NewTable ("ModelTypes", "Id:i,Name,Engine,PowerKw:i");
			foreach (var r in Rows ("ModelTypes").Where (r => r ["ModelId"].Equals (Int (c.Arg (0))) && (year <= 0 || (int)r ["YearFrom"] <= year && year <= (int)r ["YearTo"])))
				t.Rows.Add (r ["TypeId"], r ["Name"], r ["Engine"], r ["PowerKw"]);
			return Store.Reply (t);
		}

		static IEnumerable<DataRow> ItemsOfType (int typeId) =>
			Rows ("ItemApps").Where (a => (int)a ["TypeId"] == typeId).Select (a => Rows ("Items").First (i => i ["ItemCode"].Equals (a ["ItemCode"])));

		static bool InCategory (DataRow item, int categoryId) =>
			(int)item ["CategoryId"] == categoryId || Rows ("Categories").Any (k => k ["CategoryId"].Equals (item ["CategoryId"]) && (int)k ["ParentId"] == categoryId);

		/// <summary>The categories (with their parents) holding items that fit the type: Id, ParentID, Name.</summary>
		public static object cat_AppSearch_GetItemTree (Call c)
		{
			var leaves = ItemsOfType (Int (c.Arg (0))).Select (i => (int)i ["CategoryId"]).ToList ();
			var t = NewTable ("Tree", "Id:i,ParentID:i,Name");
			foreach (var k in Rows ("Categories").Where (k => leaves.Contains ((int)k ["CategoryId"]) || leaves.Any (l => Rows ("Categories").Any (x => (int)x ["CategoryId"] == l && x ["ParentId"].Equals (k ["CategoryId"])))))
				t.Rows.Add (k ["CategoryId"], k ["ParentId"], k ["Name"]);
			return Store.Reply (t);
		}

		public static object cat_AppSearch_GetItems (Call c) =>
			Items (c, ItemsOfType (Int (c.Arg (0))).Where (i => InCategory (i, Int (c.Arg (1)))).Select (i => (string)i ["ItemCode"]));

		// --- general search: 01 category, 02 brand, 03 vehicle make; each list narrowed by the other choices

		static bool Matches (DataRow item, Call c, int skip)
		{
			for (int f = 0; f < 3; f++) {
				var v = c.Str (f);
				if (f != skip && v != "" && (f == 0 ? !InCategory (item, int.Parse (v)) : f == 1 ? item ["BrandId"].ToString () != v
					: !TypesOf ((string)item ["ItemCode"]).Any (t => ModelOf (t) ["MakeId"].ToString () == v)))
					return false;
			}
			return true;
		}

		public static object cat_GeneralSearch_GetArgs (Call c)
		{
			var facets = new[] { NewTable ("Arg01", "Value,Text"), NewTable ("Arg02", "Value,Text"), NewTable ("Arg03", "Value,Text") };
			for (int f = 0; f < facets.Length; f++) {
				var items = Rows ("Items").Where (i => Matches (i, c, f)).ToList ();
				if (f == 0)
					foreach (var k in Rows ("Categories").Where (k => items.Any (i => i ["CategoryId"].Equals (k ["CategoryId"]))).OrderBy (k => k ["Name"]))
						facets [f].Rows.Add (k ["CategoryId"].ToString (), k ["Name"]);
				else if (f == 1)
					foreach (var b in Rows ("Brands").Where (b => items.Any (i => i ["BrandId"].Equals (b ["BrandId"]))).OrderBy (b => b ["Name"]))
						facets [f].Rows.Add (b ["BrandId"].ToString (), b ["Name"]);
				else
					foreach (var m in Rows ("Makes").Where (m => items.Any (i => TypesOf ((string)i ["ItemCode"]).Any (t => ModelOf (t) ["MakeId"].Equals (m ["MakeId"])))).OrderBy (m => m ["Name"]))
						facets [f].Rows.Add (m ["MakeId"].ToString (), m ["Name"]);
			}
			return Store.Reply (facets);
		}

		/// <summary>Items matching every choice, each with a DetailId; table 1 lists each item's vehicles (DetailId, Value).</summary>
		public static object cat_GeneralSearch_GetItems (Call c) =>
			WithDetails (ItemTable (c, Rows ("Items").Where (i => Matches (i, c, -1)).Select (i => (string)i ["ItemCode"])));

		static DataSet WithDetails (DataTable items)
		{
			items.Columns.Add ("DetailId", typeof(int));
			var details = NewTable ("Details", "DetailId:i,Value");
			int id = 0;
			foreach (DataRow r in items.Rows) {
				r ["DetailId"] = ++id;
				foreach (var t in TypesOf ((string)r ["ItemCode"]))
					details.Rows.Add (id, Vehicle (t));
			}
			return Store.Reply (items, details);
		}

		// --- cars search: tree 1 make.model, tree 2 category.brand (Direction 2 swaps the two)

		/// <summary>(Direction, tree 1|2, L1_1, L1_2): tree 1 the makes and models; tree 2 the categories and brands of the items fitting the chosen make/model.</summary>
		public static object cat_cars_AppSearch_GetTree (Call c)
		{
			var t = NewTable ("Tree", "Key,ParentKey,Description");
			bool swap = Int (c.Arg (0)) == 2;
			if (Int (c.Arg (1)) == (swap ? 2 : 1)) {
				foreach (var m in Rows ("Makes")) {
					t.Rows.Add (m ["MakeId"].ToString (), "", m ["Name"]);
					foreach (var mo in Rows ("Models").Where (x => x ["MakeId"].Equals (m ["MakeId"])))
						t.Rows.Add (m ["MakeId"] + "." + mo ["ModelId"], m ["MakeId"].ToString (), mo ["Name"]);
				}
				return Store.Reply (t);
			}
			var items = CarsItems (swap ? -1 : Int (c.Arg (2)), swap ? -1 : Int (c.Arg (3))).Select (x => x.Item1).Distinct ().ToList ();
			foreach (var k in Rows ("Categories").Where (k => items.Any (i => i ["CategoryId"].Equals (k ["CategoryId"])))) {
				t.Rows.Add (k ["CategoryId"].ToString (), "", k ["Name"]);
				foreach (var b in Rows ("Brands").Where (b => items.Any (i => i ["CategoryId"].Equals (k ["CategoryId"]) && i ["BrandId"].Equals (b ["BrandId"]))))
					t.Rows.Add (k ["CategoryId"] + "." + b ["BrandId"], k ["CategoryId"].ToString (), b ["Name"]);
			}
			return Store.Reply (t);
		}

		/// <summary>Each (item, vehicle type) pair for a make (and model), or for every vehicle when make is -1.</summary>
		static IEnumerable<Tuple<DataRow, DataRow>> CarsItems (int makeId, int modelId) =>
			from a in Rows ("ItemApps")
			let type = Rows ("ModelTypes").First (t => t ["TypeId"].Equals (a ["TypeId"]))
			where (makeId <= 0 || ModelOf (type) ["MakeId"].Equals (makeId)) && (modelId <= 0 || type ["ModelId"].Equals (modelId))
			select Tuple.Create (Rows ("Items").First (i => i ["ItemCode"].Equals (a ["ItemCode"])), type);

		/// <summary>(Direction, L1_1, L1_2, L2_1, L2_2): one row per item and fitting vehicle type, with MinYear, MaxYear, ModelDescription, DetailId; table 1 the item specs.</summary>
		public static object cat_cars_AppSearch_GetItems (Call c)
		{
			bool swap = Int (c.Arg (0)) == 2;
			int make = Int (c.Arg (swap ? 3 : 1)), model = Int (c.Arg (swap ? 4 : 2)), cat = Int (c.Arg (swap ? 1 : 3)), brand = Int (c.Arg (swap ? 2 : 4));
			var pairs = CarsItems (make, model).Where (p => InCategory (p.Item1, cat) && (brand <= 0 || p.Item1 ["BrandId"].Equals (brand))).ToList ();
			var items = ItemTable (c, pairs.Select (p => (string)p.Item1 ["ItemCode"]));
			var t = items.Clone ();
			foreach (var col in "MinYear:i,MaxYear:i,ModelDescription,DetailId:i".Split (','))
				t.Columns.Add (col.Split (':') [0], col.EndsWith (":i") ? typeof(int) : typeof(string));
			var details = NewTable ("Details", "DetailId:i,Value");
			foreach (var p in pairs) {
				var item = items.Rows.Cast<DataRow> ().First (r => r ["ItemCode"].Equals (p.Item1 ["ItemCode"]));
				var id = items.Rows.IndexOf (item) + 1;
				t.Rows.Add (item.ItemArray.Concat (new object[] { p.Item2 ["YearFrom"], p.Item2 ["YearTo"], Vehicle (p.Item2), id }).ToArray ());
				if (!details.Rows.Cast<DataRow> ().Any (d => d ["DetailId"].Equals (id)))
					foreach (var s in Rows ("ItemSpecs").Where (s => s ["ItemCode"].Equals (item ["ItemCode"])))
						details.Rows.Add (id, s ["SpecLine"]);
			}
			return Store.Reply (t, details);
		}

		// --- item lists: groups or a node tree, and their entries

		public static object cat_ItemList_GetGroups (Call c)
		{
			var t = NewTable ("Groups", "Name,Description");
			foreach (var g in Rows ("ItemListGroups").Where (g => (string)g ["ListName"] == c.Str (0)).OrderBy (g => g ["SortNr"]))
				t.Rows.Add (g ["Name"], g ["Description"]);
			return Store.Reply (t);
		}

		static IEnumerable<DataRow> ListEntries (Call c) => Rows ("ItemListEntries").Where (e => (string)e ["ListName"] == c.Str (0)).OrderBy (e => e ["SortNr"]);

		public static object cat_ItemList_GetItems (Call c) =>
			Items (c, ListEntries (c).Where (e => c.Str (1) == "" || (string)e ["GroupName"] == c.Str (1)).Select (e => (string)e ["ItemCode"]));

		public static object cat_ItemList_GetNodes (Call c)
		{
			var t = NewTable ("Nodes", "Key,ParentKey,Description");
			foreach (var n in Rows ("ItemListNodes").Where (n => (string)n ["ListName"] == c.Str (0)))
				t.Rows.Add (n ["Key"], n ["ParentKey"], n ["Description"]);
			return Store.Reply (t);
		}

		public static object cat_ItemList_GetNodeEntries (Call c) =>
			Items (c, ListEntries (c).Where (e => (int)e ["NodeKey"] == Int (c.Arg (1))).Select (e => (string)e ["ItemCode"]));

		public static object cat_GetSlideshowPhotos (Call c)
		{
			var t = NewTable ("Slides", "PhotoGuid:g,Description");
			foreach (var s in Rows ("Slideshow").Where (s => (bool)s ["IsActive"]).OrderBy (s => s ["SortNr"]))
				t.Rows.Add (s ["PhotoGuid"], s ["Description"]);
			return Store.Reply (t);
		}

		public static object cat_GetCustomers (Call c)
		{
			RequireStaff (c);
			var p = c.Str (0).ToUpperInvariant ();
			var t = NewTable ("Customers", "CustomerCode,CustomerName,City");
			foreach (var r in Rows ("Customers").Where (r => (r ["CustomerCode"] + " " + r ["CustomerName"]).ToUpperInvariant ().Contains (p)))
				t.Rows.Add (r ["CustomerCode"], r ["CustomerName"], r ["City"]);
			return Store.Reply (t);
		}
	}
}
