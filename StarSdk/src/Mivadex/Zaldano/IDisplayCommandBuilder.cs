/*
 * Describes, for .NET code on Android, a Java display command builder. Callers append raw bytes,
 * control actions such as clear screen, cursor moves and line feeds, bitmaps, mode and code-page
 * settings, and user-defined characters. GetCommands or GetPassThroughCommands then returns the
 * built bytes. Each member's Register attribute pairs a Java method name with its JNI signature
 * and a connector string. That string names a handler on IDisplayCommandBuilderInvoker in the
 * JalraZo assembly, which the Android runtime uses to route calls across JNI.
 */
using System;
using Android.Runtime;

namespace Com.Mivadex.Zaldano
{
	/// <summary>
	/// The empty signature marks an interface rather than a constructor. The invoker type named
	/// last is what the runtime uses to wrap a Java object that implements this interface but has
	/// no managed class of its own.
	/// </summary>
	[Register ("com/mivadex/zaldano/IDisplayCommandBuilder", "", "Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker")]
	public interface IDisplayCommandBuilder : IJavaObject, IDisposable
	{

		/// <summary>
		/// Java's byte is signed, so the "(B)V" method takes an sbyte here rather than a byte.
		/// </summary>
		[global::Android.Runtime.Register ("append", "(B)V", "GetAppend_BHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void Append (sbyte p0);

		/// <summary>
		/// This overload differs from the one above only by its "[B" array parameter, so JNI tells
		/// the two "append" methods apart by signature.
		/// </summary>
		[global::Android.Runtime.Register ("append", "([B)V", "GetAppend_arrayBHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void Append (byte[] p0);

		[global::Android.Runtime.Register ("appendBackSpace", "()V", "GetAppendBackSpaceHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendBackSpace ();

		/// <summary>
		/// The trailing "Z" in the signature is a Java boolean, exposed as bool; its meaning is not
		/// named in this declaration.
		/// </summary>
		[global::Android.Runtime.Register ("appendBitmap", "(Landroid/graphics/Bitmap;Z)V", "GetAppendBitmap_Landroid_graphics_Bitmap_ZHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendBitmap (global::Android.Graphics.Bitmap p0, bool p1);

		[global::Android.Runtime.Register ("appendCarriageReturn", "()V", "GetAppendCarriageReturnHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendCarriageReturn ();

		[global::Android.Runtime.Register ("appendClearScreen", "()V", "GetAppendClearScreenHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendClearScreen ();

		/// <summary>
		/// The "$" in the JNI type name marks CodePageType as nested inside the Java interface; the
		/// managed enum flattens that into one name, DisplayCommandBuilderCodePageType. The
		/// contrast, cursor and international parameters follow the same pattern.
		/// </summary>
		[global::Android.Runtime.Register ("appendCodePage", "(Lcom/mivadex/zaldano/IDisplayCommandBuilder$CodePageType;)V", "GetAppendCodePage_Lcom_mivadex_zaldano_IDisplayCommandBuilder_CodePageType_Handler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendCodePage (global::Com.Mivadex.Zaldano.DisplayCommandBuilderCodePageType p0);

		[global::Android.Runtime.Register ("appendContrastMode", "(Lcom/mivadex/zaldano/IDisplayCommandBuilder$ContrastMode;)V", "GetAppendContrastMode_Lcom_mivadex_zaldano_IDisplayCommandBuilder_ContrastMode_Handler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendContrastMode (global::Com.Mivadex.Zaldano.DisplayCommandBuilderContrastMode p0);

		[global::Android.Runtime.Register ("appendCursorMode", "(Lcom/mivadex/zaldano/IDisplayCommandBuilder$CursorMode;)V", "GetAppendCursorMode_Lcom_mivadex_zaldano_IDisplayCommandBuilder_CursorMode_Handler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendCursorMode (global::Com.Mivadex.Zaldano.DisplayCommandBuilderCursorMode p0);

		[global::Android.Runtime.Register ("appendDeleteToEndOfLine", "()V", "GetAppendDeleteToEndOfLineHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendDeleteToEndOfLine ();

		[global::Android.Runtime.Register ("appendHomePosition", "()V", "GetAppendHomePositionHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendHomePosition ();

		[global::Android.Runtime.Register ("appendHorizontalTab", "()V", "GetAppendHorizontalTabHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendHorizontalTab ();

		[global::Android.Runtime.Register ("appendInternational", "(Lcom/mivadex/zaldano/IDisplayCommandBuilder$InternationalType;)V", "GetAppendInternational_Lcom_mivadex_zaldano_IDisplayCommandBuilder_InternationalType_Handler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendInternational (global::Com.Mivadex.Zaldano.DisplayCommandBuilderInternationalType p0);

		[global::Android.Runtime.Register ("appendLineFeed", "()V", "GetAppendLineFeedHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendLineFeed ();

		/// <summary>
		/// "(II)V" is two Java ints mapped to C# int; which one is column and which is row is not
		/// stated here.
		/// </summary>
		[global::Android.Runtime.Register ("appendSpecifiedPosition", "(II)V", "GetAppendSpecifiedPosition_IIHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendSpecifiedPosition (int p0, int p1);

		[global::Android.Runtime.Register ("appendTurnOn", "(Z)V", "GetAppendTurnOn_ZHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendTurnOn (bool p0);

		/// <summary>
		/// This method and the DBCS one below share the signature "(II[B)V", so only the Java
		/// method name and connector tell them apart.
		/// </summary>
		[global::Android.Runtime.Register ("appendUserDefinedCharacter", "(II[B)V", "GetAppendUserDefinedCharacter_IIarrayBHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendUserDefinedCharacter (int p0, int p1, byte[] p2);

		[global::Android.Runtime.Register ("appendUserDefinedDbcsCharacter", "(II[B)V", "GetAppendUserDefinedDbcsCharacter_IIarrayBHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		void AppendUserDefinedDbcsCharacter (int p0, int p1, byte[] p2);

		/// <summary>
		/// GetCommands and GetPassThroughCommands also share a signature, "()[B". Each returns a
		/// Java byte array seen here as byte[], and they differ only by name.
		/// </summary>
		[global::Android.Runtime.Register ("getCommands", "()[B", "GetGetCommandsHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		byte[] GetCommands ();

		[global::Android.Runtime.Register ("getPassThroughCommands", "()[B", "GetGetPassThroughCommandsHandler:Com.Mivadex.Zaldano.IDisplayCommandBuilderInvoker, JalraZo")]
		byte[] GetPassThroughCommands ();

	}
}
