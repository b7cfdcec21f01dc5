// Stand-in for the distributor's servers: the admin commands of the back office (activation codes,
// users and statistics, settings and translations, slideshow and photos, staff item edits, item
// lists, special prices, car price lists, sync history and the custom actions of the settings).
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace CatalogServer
{
	public static partial class Commands
	{
		static DataSet One (DataTable t, params object[] values)
		{
			t.Rows.Add (values);
			return Store.Reply (t);
		}

		/// <summary>"SUCCESS" alone (one cell), or with a message in a second column.</summary>
		static DataSet Success (string message = null) => message == null
			? One (NewTable ("Result", "Result"), "SUCCESS")
			: One (NewTable ("Result", "Result,Message"), "SUCCESS", message);

		static object Val (object v, Type t)
		{
			if (v == null || v is DBNull || (v is string s0 && s0 == "" && t != typeof(string)))
				return DBNull.Value;
			if (t.IsInstanceOfType (v))
				return v;
			var s = Convert.ToString (v, System.Globalization.CultureInfo.InvariantCulture);
			if (t == typeof(Guid)) return new Guid (s);
			if (t == typeof(bool)) return s == "1" || s.Equals ("true", StringComparison.OrdinalIgnoreCase);
			if (t == typeof(DateTime)) return v is string ? DateTime.Parse (s, System.Globalization.CultureInfo.InvariantCulture) : Convert.ToDateTime (v);
			if (t == typeof(byte[])) return Convert.FromBase64String (s);
			return Convert.ChangeType (v, t, System.Globalization.CultureInfo.InvariantCulture);
		}

		static T Val<T> (object v, T ifNull = default)
		{
			var o = Val (v, typeof(T));
			return o is DBNull ? ifNull : (T)o;
		}

		static int NextId (DataTable t, string col) => t.Rows.Count == 0 ? 1 : t.AsEnumerable ().Max (r => Convert.ToInt32 (r [col])) + 1;

		static DataRow Find (DataTable t, string col, object value) =>
			t.AsEnumerable ().FirstOrDefault (r => string.Equals (Convert.ToString (r [col]), Convert.ToString (value), StringComparison.OrdinalIgnoreCase));

		static DataRow Item (string code) => Find (Store.Table ("Items"), "ItemCode", code) ?? throw new CommandException ("Unknown item " + code);

		// ---------------------------------------------------------------- activation codes, users

		public static object cat_Activation_Create (Call c)
		{
			RequireStaff (c);
			var cust = Find (Store.Table ("Customers"), "CustomerCode", c.Str (0)) ?? throw new CommandException ("Unknown customer " + c.Str (0));
			var acts = Store.Table ("Activations");
			var rnd = new Random ();
			string code;
			do
				code = string.Concat (Enumerable.Range (0, 12).Select (i => "ABCDEFGHJKLMNPQRSTUVWXYZ23456789" [rnd.Next (32)]));
			while (Find (acts, "ActivationCode", code) != null);
			var r = acts.NewRow ();
			r ["ActivationCode"] = code;
			r ["CustomerCode"] = cust ["CustomerCode"];
			r ["Roles"] = c.Str (1);
			r ["Created"] = DateTime.Now;
			acts.Rows.Add (r);
			return One (NewTable ("Activation", "CustomerCode,CustomerName,ActivationCode"),
				cust ["CustomerCode"], cust ["CustomerName"], string.Join ("-", Enumerable.Range (0, 3).Select (i => code.Substring (i * 4, 4))));
		}

		// ---------------------------------------------------------------- statistics

		/// <summary>Every recorded activity: the usage log of the data plus the sessions and orders held now.</summary>
		static IEnumerable<(DateTime Date, string User, string Customer, string Action)> Activity ()
		{
			foreach (DataRow r in Store.Table ("admin_UsageLog").Rows)
				yield return ((DateTime)r ["ActivityDate"], Convert.ToString (r ["ZgUserGuid"]), (string)r ["CustomerCode"], (string)r ["Action"]);
			foreach (DataRow r in Store.Table ("Sessions").Rows)
				yield return ((DateTime)r ["Started"], Convert.ToString (r ["ZgUserGuid"]), Convert.ToString (r ["CustomerCode"]), "Session");
			foreach (DataRow r in Store.Table ("Orders").Rows)
				yield return ((DateTime)r ["Created"], Convert.ToString (r ["ZgUserGuid"]), Convert.ToString (r ["CustomerCode"]), "Order");
		}

		static DataTable Counts (string name, string key, IEnumerable<IGrouping<object, (DateTime Date, string User, string Customer, string Action)>> groups)
		{
			var t = NewTable (name, key + ",Sessions:i,Searches:i,ItemViews:i,Orders:i,Users:i,Customers:i");
			foreach (var g in groups)
				t.Rows.Add (g.Key, g.Count (a => a.Action == "Session"), g.Count (a => a.Action == "Search"), g.Count (a => a.Action == "ItemView"), g.Count (a => a.Action == "Order"),
					g.Where (a => a.User != "").Select (a => a.User).Distinct ().Count (), g.Select (a => a.Customer).Distinct ().Count ());
			return t;
		}

		public static object admin_GetUsageStats (Call c)
		{
			RequireStaff (c);
			var p = c.Str (0).ToUpperInvariant ();
			Func<DateTime, DateTime> start = p == "D" ? d => d.Date
				: p == "W" ? d => d.Date.AddDays (-(((int)d.DayOfWeek + 6) % 7))
				: p == "M" ? d => new DateTime (d.Year, d.Month, 1)
				: p == "Q" ? d => new DateTime (d.Year, (d.Month - 1) / 3 * 3 + 1, 1)
				: p == "Y" ? (Func<DateTime, DateTime>)(d => new DateTime (d.Year, 1, 1))
				: throw new CommandException ("Unknown period " + p);
			var t = Counts ("UsageStats", "PeriodStart:d", Activity ().GroupBy (a => (object)start (a.Date)).OrderByDescending (g => g.Key));
			var label = t.Columns.Add ("Period", typeof(string));
			label.SetOrdinal (0);
			foreach (DataRow r in t.Rows) {
				var d = (DateTime)r ["PeriodStart"];
				r [label] = p == "Y" ? d.ToString ("yyyy") : p == "Q" ? $"{d:yyyy}-Q{(d.Month + 2) / 3}" : p == "M" ? d.ToString ("yyyy-MM") : d.ToString ("yyyy-MM-dd");
			}
			return Store.Reply (t);
		}

		public static object admin_GetDailyStats (Call c)
		{
			RequireStaff (c);
			return Store.Reply (Counts ("DailyStats", "Date:d", Activity ().GroupBy (a => (object)a.Date.Date).OrderByDescending (g => g.Key)));
		}

		public static object admin_GetCustomerStats (Call c)
		{
			RequireStaff (c);
			var act = Activity ().ToList ();
			var t = Counts ("CustomerStats", "CustomerCode", act.GroupBy (a => (object)a.Customer).OrderBy (g => g.Key));
			t.Columns.Remove ("Customers");
			t.Columns.Add ("CustomerName", typeof(string)).SetOrdinal (1);
			t.Columns.Add ("LastActivityDate", typeof(DateTime));
			foreach (DataRow r in t.Rows) {
				r ["CustomerName"] = Find (Store.Table ("Customers"), "CustomerCode", r ["CustomerCode"])? ["CustomerName"] ?? DBNull.Value;
				r ["LastActivityDate"] = act.Where (a => a.Customer == (string)r ["CustomerCode"]).Max (a => a.Date);
			}
			return Store.Reply (t);
		}

		// ---------------------------------------------------------------- sync history, custom actions

		public static object admin_GetSyncHistory (Call c)
		{
			RequireStaff (c);
			var t = Store.Table ("admin_SyncHistory").Copy ();
			t.DefaultView.Sort = "SyncDate DESC";
			return Store.Reply (t.DefaultView.ToTable ());
		}

		static DataSet ActionResult (bool ok, string message, params object[] nameValue)
		{
			var t = NewTable ("Result", "Success:b,Message");
			for (int i = 0; i < nameValue.Length; i += 2)
				t.Columns.Add ((string)nameValue [i], nameValue [i + 1] is DBNull ? typeof(string) : nameValue [i + 1].GetType ());
			return One (t, new object[] { ok, message }.Concat (nameValue.Where ((v, i) => i % 2 == 1)).ToArray ());
		}

		/// <summary>CustomAction.RequestSync (SOAP, Args = the kind): queues a data update of that kind.</summary>
		public static object admin_Sync_Request (Call c)
		{
			RequireStaff (c);
			var t = Store.Table ("admin_SyncHistory");
			var kind = c.Str (0) == "" ? "All" : c.Str (0);
			t.Rows.Add (NextId (t, "Id"), DateTime.Now, kind, "Requested", 0, "", Convert.ToString (User (c)? ["OsUserName"]));
			return ActionResult (true, "Update of " + kind + " requested");
		}

		/// <summary>CustomAction.ReleaseActivation (AppServer, the focused row of the Activations grid): frees a used code for a new installation.</summary>
		public static object admin_Activation_Release (Call c)
		{
			RequireStaff (c);
			var r = Find (Store.Table ("Activations"), "ActivationCode", c.Str ("ActivationCode")) ?? throw new CommandException ("Unknown activation code");
			if (r.IsNull ("ConsumedBy"))
				throw new CommandException ("The code " + r ["ActivationCode"] + " is not used");
			r ["ConsumedBy"] = r ["Consumed"] = DBNull.Value;
			return ActionResult (true, $"The code {r ["ActivationCode"]} can be used again", "ConsumedBy", DBNull.Value, "Consumed", DBNull.Value);
		}

		// ---------------------------------------------------------------- custom and server item lists

		/// <summary>The entries of an item list (ItemListEntries): the item and its group, or its node in a tree list.</summary>
		static DataSet ListRows (string list)
		{
			var nodes = Rows ("ItemListNodes").Any (r => (string)r ["ListName"] == list);
			var t = NewTable ("ItemList", "ItemCode,Value");
			foreach (var r in Rows ("ItemListEntries").Where (r => (string)r ["ListName"] == list).OrderBy (r => nodes ? r ["NodeKey"] : r ["GroupName"]).ThenBy (r => r ["SortNr"]))
				t.Rows.Add (r ["ItemCode"], nodes ? r ["NodeKey"] : (string)r ["GroupName"] == "" ? null : r ["GroupName"]);
			return Store.Reply (t);
		}

		/// <summary>Replaces a list with "item:group|item|..." (or item:node for a tree list); empty entries skipped.</summary>
		static DataSet SetListRows (string list, string text)
		{
			var entries = (text ?? "").Split ('|').Select (x => x.Split (new[] { ':' }, 2).Select (y => y.Trim ()).ToArray ()).Where (x => x [0] != "").ToList ();
			var groups = Rows ("ItemListGroups").Where (r => (string)r ["ListName"] == list).Select (r => (string)r ["Name"]).ToList ();
			var nodes = Rows ("ItemListNodes").Where (r => (string)r ["ListName"] == list).Select (r => (string)r ["Key"]).ToList ();
			foreach (var e in entries) {
				e [0] = (string)Item (e [0]) ["ItemCode"];
				var v = e.Length > 1 ? e [1] : "";
				if (nodes.Count > 0 && !nodes.Contains (v) || groups.Count > 0 && v != "" && !groups.Contains (v))
					throw new CommandException ($"Unknown {(nodes.Count > 0 ? "node" : "group")} '{v}' for {e [0]}");
			}
			var t = Store.Table ("ItemListEntries");
			foreach (var r in Rows ("ItemListEntries").Where (r => (string)r ["ListName"] == list).ToList ())
				t.Rows.Remove (r);
			foreach (var g in entries.GroupBy (e => e.Length > 1 ? e [1] : ""))
				foreach (var (e, i) in g.Select ((e, i) => (e, i)))
					t.Rows.Add (list, nodes.Count > 0 ? "" : g.Key, nodes.Count > 0 ? int.Parse (g.Key) : 0, e [0], i + 1);
			return ListRows (list);
		}

		public static object admin_ItemList_GetRows (Call c)
		{
			RequireStaff (c);
			return ListRows (c.Str (0));
		}

		public static object admin_ItemList_Set (Call c)
		{
			RequireStaff (c);
			return SetListRows (c.Str (0), c.Str (1));
		}

		public static object admin_ServerItemList_GetRows (Call c)
		{
			RequireStaff (c);
			return ListRows ("Server");
		}

		public static object admin_ServerItemList_Set (Call c)
		{
			RequireStaff (c);
			return SetListRows ("Server", c.Str (0));
		}

		// ---------------------------------------------------------------- special prices of the session's customer

		public static object Admin_CustomSpecialPrice_GetList (Call c)
		{
			RequireStaff (c);
			var t = NewTable ("CustomSpecialPrice", "ItemCode,ItemDescription,NetPrice:m,ValidFrom:d,ValidUntil:d,MinQty:i,WhileInStock:b,CustomerCode");
			var cust = Customer (c);
			foreach (var r in Store.Table ("admin_SpecialPrices").AsEnumerable ().Where (r => (string)r ["CustomerCode"] == cust))
				t.Rows.Add (r ["ItemCode"], Find (Store.Table ("Items"), "ItemCode", r ["ItemCode"])? ["Description"], r ["NetPrice"],
					r ["ValidFrom"], r ["ValidUntil"], r ["MinQty"], r ["WhileInStock"], cust);
			return Store.Reply (t);
		}

		public static object Admin_GetDefaultValuesForNewRow (Call c)
		{
			RequireStaff (c);
			if (!c.Str (0).Equals ("CustomSpecialPrice", StringComparison.OrdinalIgnoreCase))
				throw new CommandException ("No defaults for " + c.Str (0));
			return One (NewTable ("Defaults", "NetPrice:m,ValidFrom:d,ValidUntil:d,MinQty:i,WhileInStock:b,CustomerCode"),
				0m, DateTime.Today, DateTime.Today.AddMonths (3), 1, false, Customer (c));
		}

		/// <summary>"I"/"U": ItemCode, NetPrice, ValidFrom, ValidUntil, MinQty, WhileInStock; "D": ItemCode.</summary>
		public static object Admin_CustomSpecialPrice_Set (Call c)
		{
			RequireStaff (c);
			var t = Store.Table ("admin_SpecialPrices");
			var cust = Customer (c);
			var code = Convert.ToString (Item (c.Str (1)) ["ItemCode"]);
			var row = t.AsEnumerable ().FirstOrDefault (r => (string)r ["CustomerCode"] == cust && (string)r ["ItemCode"] == code);
			var cmd = c.Str (0).ToUpperInvariant ();
			if (cmd == "D" || cmd == "U") {
				if (row == null)
					throw new CommandException ("No special price for " + code);
				if (cmd == "D") {
					t.Rows.Remove (row);
					return Success ();
				}
			} else if (cmd != "I")
				throw new CommandException ("Unknown action " + cmd);
			else if (row != null)
				throw new CommandException ("A special price for " + code + " exists already");
			var price = Val<decimal> (c.Arg (2), -1m);
			if (price < 0)
				throw new CommandException ("The net price is missing");
			row = row ?? t.Rows.Add (cust, code);
			row ["NetPrice"] = price;
			row ["ValidFrom"] = Val (c.Arg (3), typeof(DateTime)) is DateTime f ? f : DateTime.Today;
			row ["ValidUntil"] = Val (c.Arg (4), typeof(DateTime)) is DateTime u ? u : DateTime.Today.AddYears (1);
			row ["MinQty"] = Math.Max (1, Val<int> (c.Arg (5), 1));
			row ["WhileInStock"] = Val<bool> (c.Arg (6));
			return Success ();
		}

		// ---------------------------------------------------------------- car price lists

		public static object cars_ActivePricelist_GetRows (Call c)
		{
			RequireStaff (c);
			return Store.Reply (Store.Table ("admin_CarsPricelists"));
		}

		public static object cars_ActivePricelist_Set (Call c)
		{
			RequireStaff (c);
			var r = Find (Store.Table ("admin_CarsPricelists"), "Id", c.Arg (0)) ?? throw new CommandException ("Unknown price list " + c.Str (0));
			r ["IsActive"] = Val<bool> (c.Arg (1));
			return r ["IsActive"];
		}
	}
}
