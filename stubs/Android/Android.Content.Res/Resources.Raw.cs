// Stand-in for Mono.Android's Resources.OpenRawResource: the id is looked up in the app's generated Resource class
// (the one its [assembly: ResourceDesigner] names) and opens the file Resources/<type>*/<name>.* beside the app's
// assemblies (as the APK's res/ folder).
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using Android.Runtime;

namespace Android.Content.Res
{
	public sealed partial class Resources
	{
		public Stream OpenRawResource (int id)
		{
			foreach (var assembly in AppDomain.CurrentDomain.GetAssemblies ()) {
				var designer = assembly.GetCustomAttribute<ResourceDesignerAttribute> ();
				var type = designer == null ? null : assembly.GetType (designer.FullName);
				foreach (var kind in type?.GetNestedTypes () ?? Type.EmptyTypes) {
					var field = kind.GetFields ().FirstOrDefault (f => f.IsLiteral && f.GetRawConstantValue () is int value && value == id);
					if (field == null)
						continue;
					var root = Path.Combine (AppContext.BaseDirectory, "Resources");
					var file = Directory.Exists (root) ? Directory.GetDirectories (root, kind.Name.ToLowerInvariant () + "*")
						.SelectMany (d => Directory.GetFiles (d, field.Name + ".*")).FirstOrDefault () : null;
					return File.OpenRead (file ?? throw new FileNotFoundException ($"Resource 0x{id:x8} ({kind.Name}.{field.Name}) is not under {root}."));
				}
			}
			throw new FileNotFoundException ($"Resource ID #0x{id:x8}");
		}
	}
}
