using System;
using System.Collections.Generic;

namespace SolroRel.AppServer.Client
{
	/// <summary>
	/// The parameters of a DataRequest, serialized as its repeated field 5.
	/// </summary>
	public class DataRequestParameterColection : List<DataRequestParameter>
	{
		public void Add (string name, object value)
		{
			this.Add (new DataRequestParameter (name, value));
		}

		public bool Contains (string name)
		{
			return this.Exists (p => String.Equals (p.Name, name, StringComparison.OrdinalIgnoreCase));
		}

		/// <summary>
		/// Adds the values as positional parameters, named by their index.
		/// </summary>
		public void FillWithValues (object[] values)
		{
			if (values == null)
				return;
			for (int i = 0; i < values.Length; i++)
				this.Add (i.ToString (), values [i]);
		}
	}
}
