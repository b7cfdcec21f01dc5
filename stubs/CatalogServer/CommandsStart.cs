// Stand-in for the distributor's servers: start-up and shell commands (version check, activation,
// session, customer change, preferences, app settings, settings and translations from the
// database, error log, admin message), and the helpers the other command files share.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;

namespace CatalogServer
{
	public static partial class Commands
	{
		static readonly string[] StaffRoles = { "Admin", "Dev", "Internal" };

		internal static IEnumerable<DataRow> Rows (string table) => Store.Table (table).Rows.Cast<DataRow> ().Where (r => r.RowState != DataRowState.Deleted);

		/// <summary>A reply table from "Name:type,..." (types s i m b g d; no type = string).</summary>
		internal static DataTable NewTable (string name, string columns)
		{
			var t = new DataTable (name);
			foreach (var c in columns.Split (',')) {
				var p = c.Split (':');
				var type = p.Length < 2 ? "s" : p [1];
				t.Columns.Add (p [0], type == "i" ? typeof(int) : type == "m" ? typeof(decimal) : type == "b" ? typeof(bool)
					: type == "g" ? typeof(Guid) : type == "d" ? typeof(DateTime) : typeof(string));
			}
			return t;
		}

		/// <summary>The caller's Users row (by ZgUserGuid), or null.</summary>
		internal static DataRow User (Call c) => Rows ("Users").FirstOrDefault (r => (Guid)r ["ZgUserGuid"] == c.ZgUserGuid);

		internal static string[] Roles (Call c) => (User (c)? ["Roles"] as string ?? "").Split (new[] { '|' }, StringSplitOptions.RemoveEmptyEntries);

		internal static bool IsStaff (Call c) => Roles (c).Intersect (StaffRoles).Any ();

		internal static void RequireStaff (Call c)
		{
			if (!IsStaff (c))
				throw new CommandException ("Not allowed for this user.");
		}

		/// <summary>The session's current customer; fails without a session.</summary>
		internal static string Customer (Call c)
		{
			if (c.Session == null)
				throw new CommandException ("ERR_NO_SESSION");
			return (string)c.Session ["CustomerCode"];
		}

		/// <summary>The customer a remote command names: staff may name any, a customer only itself.</summary>
		internal static string Customer (Call c, string named) => string.IsNullOrEmpty (named) || !IsStaff (c) ? Customer (c) : named;

		internal static DataRow CustomerRow (string code) => Rows ("Customers").FirstOrDefault (r => (string)r ["CustomerCode"] == code);

		internal static string AppSetting (string key) => Rows ("AppSettings").FirstOrDefault (r => (string)r ["Key"] == key)? ["Value"] as string ?? "";

		internal static bool Bool (object v) => v is bool b ? b : bool.TryParse (Convert.ToString (v), out b) && b;

		internal static int Int (object v) => v == null || v is DBNull || Convert.ToString (v) == "" ? -1 : Convert.ToInt32 (v, CultureInfo.InvariantCulture);

		public static object cat_GetNewVersionUrl (Call c)
		{
			return string.CompareOrdinal (AppSetting ("LatestVersion"), c.Str (0)) > 0 ? AppSetting ("LatestVersionUrl") : "";
		}

		public static object cat_Session_Start (Call c)
		{
			var user = User (c);
			if (user == null)
				throw new CommandException ("ERR_NOT_ACTIVATED");
			if ((bool)user ["IsBanned"])
				throw new CommandException ("This installation has been blocked. Please contact us.");
			user ["OsUserName"] = c.Str (0);
			user ["OsVersion"] = c.Str (1);
			user ["SwVersion"] = c.Str (3);
			user ["LastActivityDate"] = DateTime.Now;
			c.SessionGuid = Guid.NewGuid ();
			c.Session = Store.Table ("Sessions").Rows.Add (c.SessionGuid, c.ZgUserGuid, user ["CustomerCode"], DateTime.Now, DateTime.Now, c.Str (3));
			return SessionReply (c);
		}

		/// <summary>The session row, the user's settings and the customer's delivery addresses.</summary>
		static DataSet SessionReply (Call c)
		{
			var user = User (c);
			var cust = CustomerRow (Customer (c));
			var session = NewTable ("Session", "SessionGuid:g,CustomerCode,CustomerName,Roles,BaseMarkupRate:m,IsDisclaimerAccepted:b");
			session.Rows.Add (c.Session ["SessionGuid"], cust ["CustomerCode"], cust ["CustomerName"], user ["Roles"], user ["BaseMarkupRate"], user ["IsDisclaimerAccepted"]);
			var settings = NewTable ("Settings", "Key,Value");
			foreach (var r in Rows ("UserPrefs").Where (r => (Guid)r ["ZgUserGuid"] == c.ZgUserGuid))
				settings.Rows.Add (r ["Name"], r ["Value"]);
			var addresses = NewTable ("DeliveryAddresses", "Code,Description");
			foreach (var r in Rows ("DeliveryAddresses").Where (r => (string)r ["CustomerCode"] == (string)cust ["CustomerCode"]))
				addresses.Rows.Add (r ["Code"], r ["Description"]);
			return Store.Reply (session, settings, addresses);
		}

		public static object cat_Activation_Consume (Call c)
		{
			var code = c.Str (0).Replace ("-", "").Trim ().ToUpperInvariant ();
			var act = Rows ("Activations").FirstOrDefault (r => (string)r ["ActivationCode"] == code);
			if (act == null)
				throw new CommandException ("Unknown activation code.");
			if (!(act ["ConsumedBy"] is DBNull))
				throw new CommandException ("This activation code has already been used.");
			var user = User (c) ?? Store.Table ("Users").Rows.Add (c.ZgUserGuid, "", "", "", 0m, false, false, DateTime.Now, DateTime.Now, "", "");
			user ["CustomerCode"] = act ["CustomerCode"];
			user ["Roles"] = act ["Roles"];
			act ["ConsumedBy"] = c.ZgUserGuid;
			act ["Consumed"] = DateTime.Now;
			return "OK";
		}

		public static object cat_LookupEntry_GetLines (Call c)
		{
			var t = NewTable ("LookupEntries", "Code,Description");
			foreach (var r in Rows ("LookupEntries").Where (r => (string)r ["LookupType"] == c.Str (0)))
				t.Rows.Add (r ["Code"], r ["Description"]);
			return Store.Reply (t);
		}

		public static object cat_ChangeCustomer (Call c)
		{
			RequireStaff (c);
			if (CustomerRow (c.Str (0)) == null)
				throw new CommandException ("Unknown customer " + c.Str (0));
			Customer (c);
			c.Session ["CustomerCode"] = c.Str (0);
			return SessionReply (c);
		}

		public static object cat_Context_Action (Call c)
		{
			if (c.Str (0) != "AcceptDisclaimer")
				throw new CommandException ("Unknown action " + c.Str (0));
			(User (c) ?? throw new CommandException ("ERR_NOT_ACTIVATED")) ["IsDisclaimerAccepted"] = true;
			return "success";
		}

		public static object cat_User_SetPref (Call c)
		{
			var user = User (c) ?? throw new CommandException ("ERR_NOT_ACTIVATED");
			if (c.Str (0) == "BaseMarkupRate") {
				user ["BaseMarkupRate"] = decimal.TryParse (c.Str (1), NumberStyles.Number, CultureInfo.InvariantCulture, out var rate) ? rate : decimal.Parse (c.Str (1));
				return "OK";
			}
			var pref = Rows ("UserPrefs").FirstOrDefault (r => (Guid)r ["ZgUserGuid"] == c.ZgUserGuid && (string)r ["Name"] == c.Str (0))
				?? Store.Table ("UserPrefs").Rows.Add (c.ZgUserGuid, c.Str (0), "");
			pref ["Value"] = c.Str (1);
			return "OK";
		}

		public static object cat_AppSetting_Get (Call c) => AppSetting (c.Str (0));

		public static object cat_AppSetting_Set (Call c)
		{
			RequireStaff (c);
			var row = Rows ("AppSettings").FirstOrDefault (r => (string)r ["Key"] == c.Str (0)) ?? Store.Table ("AppSettings").Rows.Add (c.Str (0), "");
			row ["Value"] = c.Str (1);
			return c.Str (1);
		}

		public static object SwSettings_GetActiveEntries (Call c)
		{
			var roles = Roles (c);
			var t = NewTable ("SwSettings", "Code,Value");
			foreach (var r in Rows ("SwSettings").OrderBy (r => r ["SortNr"]))
				if ((r ["Roles"] as string ?? "").Split (new[] { '|' }, StringSplitOptions.RemoveEmptyEntries) is var need && (need.Length == 0 || need.Intersect (roles).Any ()))
					t.Rows.Add (r ["Code"], r ["Value"]);
			return Store.Reply (t);
		}

		public static object SwLang_GetEntries (Call c)
		{
			var t = NewTable ("SwLang", "Code,Value");
			foreach (var r in Rows ("SwLang"))
				t.Rows.Add (r ["Code"], r ["Value"]);
			return Store.Reply (t);
		}

		public static object cat_ExceptionLog_Write (Call c)
		{
			Store.Table ("ExceptionLog").Rows.Add (DateTime.Now, c.ZgUserGuid, c.Session? ["CustomerCode"], c.Str (0), c.Str (1), c.Str (2), c.Str (3), c.Str (4), c.Str (5));
			Console.Error.WriteLine ("Client error from " + c.ZgUserGuid + ": " + c.Str (1));
			return "OK";
		}

		/// <summary>Staff see how many web orders are pending; otherwise the AdminMessage app setting.</summary>
		public static object cat_GetAdminMessage (Call c)
		{
			var pending = Rows ("Orders").Count (r => (int)r ["OrderStatusId"] == 0);
			return IsStaff (c) && pending > 0 ? pending + " web order(s) pending." : AppSetting ("AdminMessage");
		}
	}
}
