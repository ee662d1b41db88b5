using System;
using Android.Runtime;

namespace Java.Interop {
	/// <summary>Registers <see cref="Java.Lang.Object"/> instances with the Xamarin.Android runtime.</summary>
	internal class __TypeRegistrations {
		/// <summary>Forces the registration of all <see cref="Java.Lang.Object"/> types into the runtime.</summary>
		public static void RegisterPackages ()
		{
			// Both arrays are empty, so no package mappings or type converters are registered with
			// the runtime by this call.
			TypeManager.RegisterPackages (
					new string [] {},
					new Converter<string, Type> [] {}
			);
		}
		
		static Type Lookup (string[] mappings, string javaType)
		{
			// A null mapping means the Java type has no managed counterpart listed, and the lookup
			// yields null instead of throwing.
			string concreteType = TypeManager.LookupTypeMapping (mappings, javaType);
			if (concreteType == null)
				return null;
			return Type.GetType (concreteType);
		}
	}
}
