// Stand-in for the distributor's servers: one call of a server command, whichever endpoint it came by.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace CatalogServer
{
	public class Call
	{
		public string Storage;
		public string Method;
		/// <summary>SOAP: the positional arguments after SessionGuid and ZgUserGuid. AppServer/RemoteDataHandler: the named values in order (without SessionGuid/ZgUserGuid).</summary>
		public object[] Args = new object[0];
		/// <summary>AppServer and RemoteDataHandler: arguments by name (case-insensitive); empty for SOAP.</summary>
		public Dictionary<string, object> Named = new Dictionary<string, object> (StringComparer.OrdinalIgnoreCase);
		public Guid SessionGuid;
		public Guid ZgUserGuid;
		/// <summary>The Sessions row of SessionGuid (or null): holds the user and the current customer.</summary>
		public DataRow Session;

		public object Arg (int i) => i < Args.Length ? Args [i] : null;
		public string Str (int i) => Convert.ToString (Arg (i));
		public object Arg (string name) => Named.TryGetValue (name, out var v) ? v : null;
		public string Str (string name) => Convert.ToString (Arg (name));
	}

	/// <summary>
	/// Every server command is a public static method of this partial class named as the command
	/// (matched case-insensitively), taking the Call and returning a DataSet (GetData / AppServer /
	/// RemoteDataHandler) or a value whose string form is the reply Data (GetValue / Execute).
	/// Commands whose names are built at run time (bo_X_GetList, bu_X, CustomAction.X, boGrid
	/// commands...) are answered by Dynamic, which returns null when it doesn't know the name.
	/// A command signals failure by throwing CommandException(message): the endpoint turns it into
	/// ErrDescription (SOAP) or a zg-response-type: error reply (AppServer).
	/// </summary>
	public static partial class Commands
	{
		public static object Run (Call c)
		{
			var m = typeof(Commands).GetMethods ().FirstOrDefault (x => x.IsStatic && x.Name != nameof(Run)
				&& string.Equals (x.Name, c.Method, StringComparison.OrdinalIgnoreCase)
				&& x.GetParameters ().Length == 1 && x.GetParameters () [0].ParameterType == typeof(Call));
			if (m != null) {
				try {
					return m.Invoke (null, new object[] { c });
				} catch (System.Reflection.TargetInvocationException e) {
					throw e.InnerException;
				}
			}
			return Dynamic (c) ?? throw new CommandException ("Unknown command " + c.Method);
		}
	}

	public class CommandException : Exception
	{
		public CommandException (string message) : base (message) {}
	}
}
