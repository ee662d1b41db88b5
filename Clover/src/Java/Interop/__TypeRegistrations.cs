/*
 * Registers mappings from Java packages to managed types with the runtime; both arrays passed here
 * are empty, so none are added. Lookup resolves one Java name through given mappings.
 */
using System;

using Android.Runtime;

#pragma warning disable 169

namespace Java.Interop {

	class __TypeRegistrations {

		public static void RegisterPackages ()
		{
			TypeManager.RegisterPackages (
					new string[]{ },
					new Converter<string, Type> [] {
					}
			);
		}

		static Type Lookup (string[] mappings, string javaType)
		{
			var type   = TypeManager.LookupTypeMapping (mappings, javaType);
			if (type == null)
				return null;
			return Type.GetType (type);
		}
	}
}
