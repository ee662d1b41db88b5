// Stand-in for Mono.Android's Android.Runtime.JavaList<T>: a managed view of a java.util.List (in the stand-in VM a
// System.Collections.IList of Java objects); reads and writes go to the Java list, elements converted on the way.
using System;
using System.Collections;
using System.Collections.Generic;
using Jvm;

namespace Android.Runtime
{
	[Register ("java/util/ArrayList", DoNotGenerateAcw = true)]
	public class JavaList<T> : Java.Lang.Object, IList<T>
	{
		/// <summary>
		/// Wrapping an existing handle is the only way to make one in this stub; Mono.Android's
		/// JavaList&lt;T&gt; can also be made empty or filled from a collection.
		/// </summary>
		public JavaList (IntPtr handle, JniHandleOwnership transfer) : base (handle, transfer)
		{
		}

		IList Items => (IList) JavaVm.Deref (Handle);

		public static IList<T> FromJniHandle (IntPtr handle, JniHandleOwnership transfer)
			=> GetObject<JavaList<T>> (handle, transfer);

		public static IntPtr ToLocalJniHandle (IList<T> items)
		{
			if (items == null)
				return IntPtr.Zero;
			if (items is JavaList<T> list)
				return JavaVm.NewLocalRef (list.Items);
			var java = new List<object> ();
			foreach (var item in items)
				java.Add (JavaConvert.ToJava (item));
			return JavaVm.NewLocalRef (java);
		}

		public T this [int index] {
			get => (T) JavaConvert.FromJava (Items [index], typeof (T));
			set => Items [index] = JavaConvert.ToJava (value);
		}

		public int Count => Items.Count;

		public bool IsReadOnly => false;

		public void Add (T item) => Items.Add (JavaConvert.ToJava (item));

		public void Clear () => Items.Clear ();

		public bool Contains (T item) => IndexOf (item) >= 0;

		public void CopyTo (T[] array, int arrayIndex)
		{
			for (int i = 0; i < Count; i++)
				array [arrayIndex + i] = this [i];
		}

		public int IndexOf (T item) => Items.IndexOf (JavaConvert.ToJava (item));

		public void Insert (int index, T item) => Items.Insert (index, JavaConvert.ToJava (item));

		public bool Remove (T item)
		{
			int index = IndexOf (item);
			if (index >= 0)
				RemoveAt (index);
			return index >= 0;
		}

		public void RemoveAt (int index) => Items.RemoveAt (index);

		public IEnumerator<T> GetEnumerator ()
		{
			for (int i = 0; i < Count; i++)
				yield return this [i];
		}

		IEnumerator IEnumerable.GetEnumerator () => GetEnumerator ();
	}
}
