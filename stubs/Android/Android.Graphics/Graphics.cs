// Stand-in for Mono.Android's Android.Graphics: BitmapFactory reads the size of a PNG, BMP or JPEG file (a Bitmap
// here is an image of a size), Bitmap.Config, Typeface (a font asset), Color and Paint.
using System;
using System.IO;
using Android.Content.Res;
using Android.Runtime;

namespace Android.Graphics
{
	public sealed partial class Bitmap
	{
		[Register ("android/graphics/Bitmap$Config", DoNotGenerateAcw = true)]
		public sealed class Config : Java.Lang.Enum
		{
			Config () : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
			{
			}

			public static Config Rgb565 { get; } = new Config ();
		}

		/// <summary>The width and height of a PNG, BMP or JPEG image; null for another or a broken file.</summary>
		internal static (int Width, int Height)? ReadSize (Stream stream)
		{
			var reader = new BinaryReader (stream);
			var head = reader.ReadBytes (26);
			if (head.Length >= 24 && head [0] == 0x89 && head [1] == 'P' && head [2] == 'N' && head [3] == 'G')
				return (BigEndian (head, 16), BigEndian (head, 20));
			if (head.Length >= 26 && head [0] == 'B' && head [1] == 'M')
				return (BitConverter.ToInt32 (head, 18), Math.Abs (BitConverter.ToInt32 (head, 22)));
			if (head.Length < 4 || head [0] != 0xFF || head [1] != 0xD8)
				return null;
			stream.Position = 2;
			while (stream.Position + 9 < stream.Length) {
				var marker = reader.ReadBytes (4);
				int length = marker [2] << 8 | marker [3];
				if (marker [0] != 0xFF)
					return null;
				if (marker [1] >= 0xC0 && marker [1] <= 0xC3) {
					var frame = reader.ReadBytes (5);
					return (frame [3] << 8 | frame [4], frame [1] << 8 | frame [2]);
				}
				stream.Position += length - 2;
			}
			return null;
		}

		static int BigEndian (byte[] b, int i) => b [i] << 24 | b [i + 1] << 16 | b [i + 2] << 8 | b [i + 3];
	}

	[Register ("android/graphics/BitmapFactory", DoNotGenerateAcw = true)]
	public class BitmapFactory : Java.Lang.Object
	{
		/// <summary>
		/// The image in the file, scaled down by InSampleSize; null when the file is missing or no image. With
		/// InJustDecodeBounds only OutWidth/OutHeight are set and the result is null, as on Android.
		/// </summary>
		public static Bitmap DecodeFile (string pathName, Options opts)
		{
			if (!File.Exists (pathName))
				return null;
			(int Width, int Height)? size;
			using (var file = File.OpenRead (pathName))
				size = Bitmap.ReadSize (file);
			if (size == null)
				return null;
			var sample = Math.Max (1, opts?.InSampleSize ?? 1);
			if (opts != null) {
				opts.OutWidth = size.Value.Width / sample;
				opts.OutHeight = size.Value.Height / sample;
				if (opts.InJustDecodeBounds)
					return null;
			}
			return new Bitmap (size.Value.Width / sample, size.Value.Height / sample, pathName);
		}

		[Register ("android/graphics/BitmapFactory$Options", DoNotGenerateAcw = true)]
		public class Options : Java.Lang.Object
		{
			public bool InJustDecodeBounds { get; set; }
			public int InSampleSize { get; set; }
			public Bitmap.Config InPreferredConfig { get; set; }
			public bool InPurgeable { get; set; }
			public bool InPreferQualityOverSpeed { get; set; }
			public int OutWidth { get; set; }
			public int OutHeight { get; set; }
		}
	}

	/// <summary>A font, from an asset file that must exist.</summary>
	[Register ("android/graphics/Typeface", DoNotGenerateAcw = true)]
	public sealed class Typeface : Java.Lang.Object
	{
		Typeface ()
		{
		}

		public static Typeface CreateFromAsset (AssetManager mgr, string path)
		{
			if (!File.Exists (AssetManager.PathOf (path)))
				throw new Java.Lang.RuntimeException ("Font asset not found " + path);
			return new Typeface ();
		}
	}

	/// <summary>An ARGB colour.</summary>
	public readonly struct Color
	{
		public Color (byte r, byte g, byte b, byte a)
		{
			A = a;
			R = r;
			G = g;
			B = b;
		}

		public byte A { get; }
		public byte R { get; }
		public byte G { get; }
		public byte B { get; }
	}

	[Register ("android/graphics/Paint", DoNotGenerateAcw = true)]
	public class Paint : Java.Lang.Object
	{
	}
}
