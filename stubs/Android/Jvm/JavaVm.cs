// Stand-in for the Java VM under Mono.Android's JNI layer. Java objects live here as .NET objects (a string is a
// java.lang.String, a List<object> a java.util.ArrayList, a boxed long a java.lang.Long, an object of a class marked
// [JavaClass] an instance of that Java class, a Java.Lang.Object made in managed code its own Java object), reached
// through local and global reference handles. Java classes are the [JavaClass] types of this assembly (Devices/);
// their members are found by the "name.signature" strings the binding glue passes.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;

namespace Jvm
{
	/// <summary>Marks a .NET type as the Java class of the given JNI name.</summary>
	[AttributeUsage (AttributeTargets.Class)]
	public sealed class JavaClassAttribute : Attribute
	{
		public JavaClassAttribute (string name)
		{
			Name = name;
		}

		public string Name { get; }

		/// <summary>JNI names of the interfaces the class implements, space-separated.</summary>
		public string Implements { get; set; }

		/// <summary>For a Java enum: its constants in declaration order, space-separated.</summary>
		public string Constants { get; set; }
	}

	/// <summary>Marks a constructor ("(sig)V"), method ("name.(sig)R") or static property ("name.T") as a Java member.</summary>
	[AttributeUsage (AttributeTargets.Constructor | AttributeTargets.Method | AttributeTargets.Property)]
	public sealed class JavaMemberAttribute : Attribute
	{
		public JavaMemberAttribute (string key)
		{
			Key = key;
		}

		public string Key { get; }
	}

	/// <summary>A constant of a Java enum.</summary>
	public sealed class JavaEnum
	{
		internal JavaEnum (JavaClass type, string name)
		{
			Type = type;
			Name = name;
		}

		public JavaClass Type { get; }
		public string Name { get; }

		public override string ToString () => Name;
	}

	/// <summary>A Java class: its constructors, methods and static fields by "name.signature".</summary>
	public sealed class JavaClass
	{
		internal readonly Dictionary<string, ConstructorInfo> Constructors = new Dictionary<string, ConstructorInfo> ();
		internal readonly Dictionary<string, Func<object, object[], object>> Methods = new Dictionary<string, Func<object, object[], object>> ();
		internal readonly Dictionary<string, Func<object[], object>> StaticMethods = new Dictionary<string, Func<object[], object>> ();
		internal readonly Dictionary<string, Func<object>> FieldGetters = new Dictionary<string, Func<object>> ();
		internal readonly Dictionary<string, Action<object>> FieldSetters = new Dictionary<string, Action<object>> ();
		internal readonly List<JavaClass> Interfaces = new List<JavaClass> ();
		internal JavaClass Super;
		internal Type Peer;

		internal JavaClass (string name)
		{
			Name = name;
		}

		public string Name { get; }

		public bool IsAssignableFrom (JavaClass other)
		{
			for (var c = other; c != null; c = c.Super)
				if (c == this || c.Interfaces.Any (IsAssignableFrom))
					return true;
			return false;
		}

		internal T Find<T> (Func<JavaClass, Dictionary<string, T>> table, string key) where T : class
		{
			for (var c = this; c != null; c = c.Super)
				if (table (c).TryGetValue (key, out var member))
					return member;
			return null;
		}
	}

	public static class JavaVm
	{
		static readonly object gate = new object ();
		static readonly Dictionary<IntPtr, object> refs = new Dictionary<IntPtr, object> ();
		static readonly HashSet<IntPtr> globals = new HashSet<IntPtr> ();
		static readonly Dictionary<string, JavaClass> classes = new Dictionary<string, JavaClass> ();
		static readonly Dictionary<Type, JavaClass> byType = new Dictionary<Type, JavaClass> ();
		static readonly List<(JavaClass type, string key)> methodIds = new List<(JavaClass, string)> ();
		static long next = 0x1000;

		static JavaVm ()
		{
			foreach (var name in new [] { "java/lang/Object", "java/lang/Class", "java/lang/String", "java/lang/Long",
					"java/lang/Boolean", "java/lang/Integer", "java/util/ArrayList", "java/util/HashMap" })
				Define (name);
			foreach (var type in typeof (JavaVm).Assembly.GetTypes ())
				if (type.GetCustomAttribute<JavaClassAttribute> () != null)
					Load (type);
		}

		/// <summary>A new local reference to a Java object; IntPtr.Zero for null.</summary>
		public static IntPtr NewLocalRef (object value) => Add (value, false);

		public static IntPtr NewGlobalRef (object value) => Add (value, true);

		/// <summary>The Java object a reference names; null for IntPtr.Zero.</summary>
		public static object Deref (IntPtr handle)
		{
			if (handle == IntPtr.Zero)
				return null;
			lock (gate) {
				if (refs.TryGetValue (handle, out var value))
					return value;
			}
			throw new InvalidOperationException ($"JNI: 0x{handle:x} is not a live reference.");
		}

		public static void DeleteRef (IntPtr handle)
		{
			if (handle == IntPtr.Zero)
				return;
			lock (gate) {
				if (!refs.Remove (handle))
					throw new InvalidOperationException ($"JNI: 0x{handle:x} is deleted twice.");
				globals.Remove (handle);
			}
		}

		/// <summary>How many local references are live (those not yet deleted nor taken over by a peer).</summary>
		public static int LocalRefCount {
			get { lock (gate) return refs.Count - globals.Count; }
		}

		public static JavaClass FindClass (string name)
		{
			lock (gate) {
				if (classes.TryGetValue (name, out var type))
					return type;
			}
			throw new Java.Lang.NoClassDefFoundError (name);
		}

		public static JavaClass ClassOf (object value)
		{
			switch (value) {
			case JavaEnum constant: return constant.Type;
			case JavaClass _: return FindClass ("java/lang/Class");
			case string _: return FindClass ("java/lang/String");
			case long _: return FindClass ("java/lang/Long");
			case bool _: return FindClass ("java/lang/Boolean");
			case int _: return FindClass ("java/lang/Integer");
			case System.Collections.IList _ when !(value is Array): return FindClass ("java/util/ArrayList");
			case System.Collections.IDictionary _: return FindClass ("java/util/HashMap");
			case Java.Lang.Object peer: return ClassOfPeer (peer.GetType ());
			}
			for (var t = value.GetType (); t != null; t = t.BaseType)
				lock (gate)
					if (byType.TryGetValue (t, out var type))
						return type;
			return FindClass ("java/lang/Object");
		}

		/// <summary>A new object of a class that has the constructor "(sig)V"; Construct runs that constructor on it.</summary>
		internal static object Allocate (JavaClass type, string signature)
		{
			if (type.Peer == null || !type.Constructors.ContainsKey (signature))
				throw new Java.Lang.NoSuchMethodError ($"{type.Name}.<init>{signature}");
			return RuntimeHelpers.GetUninitializedObject (type.Peer);
		}

		internal static void Construct (object value, string signature, object[] args)
		{
			ClassOf (value).Constructors [signature].Invoke (value, BindingFlags.DoNotWrapExceptions, null, args, null);
		}

		/// <summary>Calls an instance method "name.(sig)R" on a Java object, as the object's own class has it.</summary>
		public static object Call (object target, string key, object[] args)
		{
			if (target == null)
				throw new Java.Lang.NullPointerException ($"{key} on a null object");
			var method = ClassOf (target).Find (c => c.Methods, key)
				?? throw new Java.Lang.NoSuchMethodError ($"{ClassOf (target).Name}.{key}");
			return method (target, args);
		}

		public static object CallStatic (JavaClass type, string key, object[] args)
		{
			var method = type.Find (c => c.StaticMethods, key) ?? throw new Java.Lang.NoSuchMethodError ($"{type.Name}.{key}");
			return method (args);
		}

		public static object GetStatic (JavaClass type, string key)
		{
			var getter = type.Find (c => c.FieldGetters, key) ?? throw new Java.Lang.NoSuchFieldError ($"{type.Name}.{key}");
			return getter ();
		}

		public static void SetStatic (JavaClass type, string key, object value)
		{
			var setter = type.Find (c => c.FieldSetters, key) ?? throw new Java.Lang.NoSuchFieldError ($"{type.Name}.{key}");
			setter (value);
		}

		internal static IntPtr MethodId (JavaClass type, string key)
		{
			if (type.Find (c => c.Methods, key) == null)
				throw new Java.Lang.NoSuchMethodError ($"{type.Name}.{key}");
			lock (gate) {
				methodIds.Add ((type, key));
				return (IntPtr) methodIds.Count;
			}
		}

		internal static string MethodKey (IntPtr id)
		{
			lock (gate) {
				if (id == IntPtr.Zero || (long) id > methodIds.Count)
					throw new InvalidOperationException ($"JNI: 0x{id:x} is not a method ID.");
				return methodIds [(int) id - 1].key;
			}
		}

		/// <summary>
		/// Reads the arguments of a call from its JNI argument slots (8 bytes each, JniArgumentValue or JValue), one
		/// per parameter of the signature in key; object arguments become the Java objects their references name.
		/// </summary>
		public static unsafe object[] Decode (string key, byte* slots)
		{
			var kinds = ParameterKinds (key);
			if (kinds.Count > 0 && slots == null)
				throw new ArgumentNullException (nameof (slots), $"{key} takes {kinds.Count} arguments.");
			var args = new object [kinds.Count];
			for (int i = 0; i < kinds.Count; i++) {
				var slot = slots + 8 * i;
				switch (kinds [i]) {
				case 'Z': args [i] = *slot != 0; break;
				case 'B': args [i] = *(sbyte*) slot; break;
				case 'C': args [i] = *(char*) slot; break;
				case 'S': args [i] = *(short*) slot; break;
				case 'I': args [i] = *(int*) slot; break;
				case 'J': args [i] = *(long*) slot; break;
				case 'F': args [i] = *(float*) slot; break;
				case 'D': args [i] = *(double*) slot; break;
				default: args [i] = Deref (*(IntPtr*) slot); break;
				}
			}
			return args;
		}

		static List<char> ParameterKinds (string key)
		{
			var kinds = new List<char> ();
			int i = key.IndexOf ('(') + 1;
			if (i == 0)
				throw new ArgumentException ($"'{key}' has no JNI signature.");
			while (key [i] != ')') {
				var kind = key [i];
				while (key [i] == '[')
					i++;
				if (key [i] == 'L')
					i = key.IndexOf (';', i);
				kinds.Add (kind);
				i++;
			}
			return kinds;
		}

		static IntPtr Add (object value, bool global)
		{
			if (value == null)
				return IntPtr.Zero;
			lock (gate) {
				var handle = (IntPtr) (next += 8);
				refs.Add (handle, value);
				if (global)
					globals.Add (handle);
				return handle;
			}
		}

		static JavaClass Define (string name)
		{
			lock (gate) {
				if (!classes.TryGetValue (name, out var type))
					classes.Add (name, type = new JavaClass (name));
				return type;
			}
		}

		static JavaClass ClassOfPeer (Type peer)
		{
			for (var t = peer; t != null; t = t.BaseType) {
				var register = t.GetCustomAttribute<Android.Runtime.RegisterAttribute> (false);
				if (register != null)
					return Define (register.Name);
			}
			return FindClass ("java/lang/Object");
		}

		static void Load (Type peer)
		{
			var a = peer.GetCustomAttribute<JavaClassAttribute> ();
			var type = Define (a.Name);
			type.Peer = peer;
			byType [peer] = type;
			if (peer.BaseType?.GetCustomAttribute<JavaClassAttribute> () is JavaClassAttribute super)
				type.Super = Define (super.Name);
			foreach (var name in (a.Implements ?? "").Split (' ', StringSplitOptions.RemoveEmptyEntries))
				type.Interfaces.Add (Define (name));
			const BindingFlags all = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static | BindingFlags.DeclaredOnly;
			foreach (var ctor in peer.GetConstructors (all))
				if (ctor.GetCustomAttribute<JavaMemberAttribute> () is JavaMemberAttribute m)
					type.Constructors [m.Key] = ctor;
			foreach (var method in peer.GetMethods (all)) {
				var m = method.GetCustomAttribute<JavaMemberAttribute> ();
				if (m == null)
					continue;
				if (method.IsStatic)
					type.StaticMethods [m.Key] = args => method.Invoke (null, BindingFlags.DoNotWrapExceptions, null, args, null);
				else
					type.Methods [m.Key] = (self, args) => method.Invoke (self, BindingFlags.DoNotWrapExceptions, null, args, null);
			}
			foreach (var property in peer.GetProperties (all)) {
				var m = property.GetCustomAttribute<JavaMemberAttribute> ();
				if (m == null)
					continue;
				type.FieldGetters [m.Key] = () => property.GetValue (null);
				if (property.CanWrite)
					type.FieldSetters [m.Key] = value => property.SetValue (null, value);
			}
			if (a.Constants == null)
				return;
			var constants = a.Constants.Split (' ', StringSplitOptions.RemoveEmptyEntries)
				.Select (name => new JavaEnum (type, name)).ToArray ();
			foreach (var constant in constants)
				type.FieldGetters [$"{constant.Name}.L{type.Name};"] = () => constant;
			type.StaticMethods [$"valueOf.(Ljava/lang/String;)L{type.Name};"] = args =>
				constants.FirstOrDefault (c => c.Name == (string) args [0])
				?? throw new Java.Lang.IllegalArgumentException ($"No enum constant {type.Name.Replace ('/', '.').Replace ('$', '.')}.{args [0]}");
			type.StaticMethods [$"values.()[L{type.Name};"] = args => constants.Cast<object> ().ToArray ();
		}
	}
}
