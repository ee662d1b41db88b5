// Stand-in for Java.Interop's JniPeerMembers, JniType, JniObjectReference, JniArgumentValue, IJavaPeerable and
// TypeManager: the members the binding glue uses to create Java objects and to call Java methods and fields by
// "name.signature", dispatched to the Java classes of the stand-in VM (Jvm.JavaVm).
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Jvm;

namespace Java.Interop
{
	public interface IJavaPeerable : IDisposable
	{
		JniObjectReference PeerReference { get; }
		JniPeerMembers JniPeerMembers { get; }
	}

	public struct JniObjectReference
	{
		public JniObjectReference (IntPtr handle)
		{
			Handle = handle;
		}

		/// <summary>
		/// Only the handle is kept; Java.Interop's JniObjectReference also records whether a
		/// reference is local, global or weak.
		/// </summary>
		public IntPtr Handle { get; }
	}

	public sealed class JniType
	{
		internal JniType (JavaClass type)
		{
			Type = type;
			PeerReference = new JniObjectReference (JavaVm.NewGlobalRef (type));
		}

		internal JavaClass Type { get; }

		public JniObjectReference PeerReference { get; }
	}

	/// <summary>One JNI argument slot (a jvalue).</summary>
	[StructLayout (LayoutKind.Explicit, Size = 8)]
	public struct JniArgumentValue
	{
		/// <summary>
		/// Only bool, int, double and reference slots have constructors here; Java.Interop's
		/// JniArgumentValue also takes sbyte, char, short, long and float.
		/// </summary>
		[FieldOffset (0)] byte z;
		[FieldOffset (0)] int i;
		[FieldOffset (0)] double d;
		[FieldOffset (0)] IntPtr l;

		public JniArgumentValue (bool value) : this () { z = value ? (byte) 1 : (byte) 0; }
		public JniArgumentValue (int value) : this () { i = value; }
		public JniArgumentValue (double value) : this () { d = value; }
		public JniArgumentValue (IntPtr value) : this () { l = value; }
	}

	public class JniPeerMembers
	{
		JniType type;

		public JniPeerMembers (string jniPeerTypeName, Type managedPeerType)
		{
			JniPeerTypeName = jniPeerTypeName;
			ManagedPeerType = managedPeerType;
			InstanceMethods = new JniInstanceMethods (this);
			StaticMethods = new JniStaticMethods (this);
			StaticFields = new JniStaticFields (this);
		}

		public string JniPeerTypeName { get; }
		public Type ManagedPeerType { get; }
		public JniInstanceMethods InstanceMethods { get; }
		public JniStaticMethods StaticMethods { get; }
		public JniStaticFields StaticFields { get; }

		/// <summary>The Java class, looked up on first use: a class the VM lacks throws NoClassDefFoundError here.</summary>
		public JniType JniPeerType {
			get {
				lock (this)
					return type ??= new JniType (JavaVm.FindClass (JniPeerTypeName));
			}
		}

		public sealed class JniInstanceMethods
		{
			readonly JniPeerMembers members;

			internal JniInstanceMethods (JniPeerMembers members)
			{
				this.members = members;
			}

			/// <summary>Allocates the Java object; its constructor runs in FinishCreateInstance.</summary>
			public unsafe JniObjectReference StartCreateInstance (string constructorSignature, Type declaringType, JniArgumentValue* parameters)
			{
				return new JniObjectReference (JavaVm.NewLocalRef (JavaVm.Allocate (members.JniPeerType.Type, constructorSignature)));
			}

			public unsafe void FinishCreateInstance (string constructorSignature, IJavaPeerable self, JniArgumentValue* parameters)
			{
				JavaVm.Construct (JavaVm.Deref (self.PeerReference.Handle), constructorSignature, JavaVm.Decode (constructorSignature, (byte*) parameters));
			}

			public unsafe void InvokeVirtualVoidMethod (string encodedMember, IJavaPeerable self, JniArgumentValue* parameters)
				=> Invoke (encodedMember, self, parameters);

			public unsafe bool InvokeVirtualBooleanMethod (string encodedMember, IJavaPeerable self, JniArgumentValue* parameters)
				=> (bool) Invoke (encodedMember, self, parameters);

			public unsafe int InvokeVirtualInt32Method (string encodedMember, IJavaPeerable self, JniArgumentValue* parameters)
				=> (int) Invoke (encodedMember, self, parameters);

			public unsafe JniObjectReference InvokeVirtualObjectMethod (string encodedMember, IJavaPeerable self, JniArgumentValue* parameters)
				=> new JniObjectReference (JavaVm.NewLocalRef (Invoke (encodedMember, self, parameters)));

			public unsafe void InvokeAbstractVoidMethod (string encodedMember, IJavaPeerable self, JniArgumentValue* parameters)
				=> Invoke (encodedMember, self, parameters);

			public unsafe bool InvokeAbstractBooleanMethod (string encodedMember, IJavaPeerable self, JniArgumentValue* parameters)
				=> (bool) Invoke (encodedMember, self, parameters);

			public unsafe JniObjectReference InvokeAbstractObjectMethod (string encodedMember, IJavaPeerable self, JniArgumentValue* parameters)
				=> new JniObjectReference (JavaVm.NewLocalRef (Invoke (encodedMember, self, parameters)));

			/// <summary>
			/// Virtual and abstract calls all go by name to JavaVm.Call; Java.Interop instead calls
			/// non-virtually when self's managed type is a subclass of the bound type.
			/// </summary>
			static unsafe object Invoke (string encodedMember, IJavaPeerable self, JniArgumentValue* parameters)
				=> JavaVm.Call (JavaVm.Deref (self.PeerReference.Handle), encodedMember, JavaVm.Decode (encodedMember, (byte*) parameters));
		}

		public sealed class JniStaticMethods
		{
			readonly JniPeerMembers members;

			internal JniStaticMethods (JniPeerMembers members)
			{
				this.members = members;
			}

			/// <summary>
			/// Only object-returning static calls exist here, and only object static fields below;
			/// Java.Interop also has the typed and void variants.
			/// </summary>
			public unsafe JniObjectReference InvokeObjectMethod (string encodedMember, JniArgumentValue* parameters)
				=> new JniObjectReference (JavaVm.NewLocalRef (JavaVm.CallStatic (members.JniPeerType.Type, encodedMember, JavaVm.Decode (encodedMember, (byte*) parameters))));
		}

		public sealed class JniStaticFields
		{
			readonly JniPeerMembers members;

			internal JniStaticFields (JniPeerMembers members)
			{
				this.members = members;
			}

			public JniObjectReference GetObjectValue (string encodedMember)
				=> new JniObjectReference (JavaVm.NewLocalRef (JavaVm.GetStatic (members.JniPeerType.Type, encodedMember)));

			public void SetValue (string encodedMember, JniObjectReference value)
				=> JavaVm.SetStatic (members.JniPeerType.Type, encodedMember, JavaVm.Deref (value.Handle));
		}
	}

	/// <summary>Java package to managed type lookups, as the glue's __TypeRegistrations hand them in.</summary>
	public static class TypeManager
	{
		static readonly Dictionary<string, Converter<string, Type>> packages = new Dictionary<string, Converter<string, Type>> ();

		public static void RegisterPackages (string[] packages, Converter<string, Type>[] lookups)
		{
			lock (TypeManager.packages)
				for (int i = 0; i < packages.Length; i++)
					TypeManager.packages [packages [i]] = lookups [i];
		}

		/// <summary>The managed type name that "javaType:ManagedType" mappings give for javaType, or null.</summary>
		public static string LookupTypeMapping (string[] mappings, string javaType)
		{
			foreach (var mapping in mappings)
				if (mapping.Length > javaType.Length && mapping [javaType.Length] == ':' && mapping.StartsWith (javaType, StringComparison.Ordinal))
					return mapping.Substring (javaType.Length + 1);
			return null;
		}

		/// <summary>The managed type a registered package gives for a Java class, or null.</summary>
		internal static Type Lookup (string javaType)
		{
			Converter<string, Type> lookup;
			lock (packages)
				packages.TryGetValue (javaType.Substring (0, Math.Max (0, javaType.LastIndexOf ('/'))), out lookup);
			return lookup?.Invoke (javaType);
		}
	}
}
