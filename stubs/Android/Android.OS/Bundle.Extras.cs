// Stand-in for Mono.Android's Android.OS.Bundle as the extras of an Intent: each value as the .NET value put.
using System.Collections.Generic;

namespace Android.OS
{
	public sealed partial class Bundle
	{
		readonly Dictionary<string, object> values = new Dictionary<string, object> ();

		public ICollection<string> KeySet () => values.Keys;

		public object Get (string key) => values.TryGetValue (key, out var value) ? value : null;

		internal void Put (string key, object value) => values [key] = value;
	}
}
