// Stand-in for Mono.Android.Export's Java.Interop.ExportAttribute: the Java name a method is exported under.
using System;

namespace Java.Interop
{
	[AttributeUsage (AttributeTargets.Method)]
	public sealed class ExportAttribute : Attribute
	{
		public ExportAttribute (string name)
		{
			Name = name;
		}

		public string Name { get; }
	}
}
