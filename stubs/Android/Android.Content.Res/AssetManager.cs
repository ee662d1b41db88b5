// Stand-in for Mono.Android's Android.Content.Res.AssetManager and AssetFileDescriptor: the app's assets are the
// files under Assets/ beside the app's assemblies (as the APK's assets/ folder).
using System;
using System.IO;
using Android.Runtime;

namespace Android.Content.Res
{
	[Register ("android/content/res/AssetManager", DoNotGenerateAcw = true)]
	public sealed class AssetManager : Java.Lang.Object
	{
		internal static AssetManager Instance { get; } = new AssetManager ();

		AssetManager ()
		{
		}

		internal static string PathOf (string fileName) => Path.Combine (AppContext.BaseDirectory, "Assets", fileName);

		public Stream Open (string fileName) => File.OpenRead (PathOf (fileName));

		public AssetFileDescriptor OpenFd (string fileName) => new AssetFileDescriptor (PathOf (fileName));
	}

	/// <summary>An asset's file, from StartOffset for Length bytes.</summary>
	[Register ("android/content/res/AssetFileDescriptor", DoNotGenerateAcw = true)]
	public sealed class AssetFileDescriptor : Java.Lang.Object
	{
		internal AssetFileDescriptor (string path)
		{
			FileDescriptor = new Java.IO.FileDescriptor (path);
			Length = new FileInfo (path).Length;
		}

		public Java.IO.FileDescriptor FileDescriptor { get; }
		public long StartOffset => 0;
		public long Length { get; }

		/// <summary>Nothing is held open here; a player that was given the descriptor keeps its own.</summary>
		public void Close ()
		{
		}
	}

	[Register ("android/content/res/Configuration", DoNotGenerateAcw = true)]
	public sealed class Configuration : Java.Lang.Object
	{
	}
}
