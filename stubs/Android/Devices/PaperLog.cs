// Stand-in for the paper of the receipt printers: what a printer stand-in prints is appended, as plain text, to one
// file per printer, <Folder>/<printer>.txt. Folder is the DEVICE_PAPER_DIR environment variable, else "paper" in
// the temp folder. Text keeps its line breaks; marks such as [barcode CODE93 …], [image WxH] and [cut] stand on
// lines of their own.
using System;
using System.IO;
using System.Text;

namespace Devices
{
	public static class PaperLog
	{
		static readonly object gate = new object ();

		public static string Folder { get; set; } = string.IsNullOrEmpty (Environment.GetEnvironmentVariable ("DEVICE_PAPER_DIR"))
			? Path.Combine (Path.GetTempPath (), "paper") : Environment.GetEnvironmentVariable ("DEVICE_PAPER_DIR");

		public static string PathOf (string printer) => Path.Combine (Folder, printer + ".txt");

		/// <summary>All a printer has printed so far; empty when it has printed nothing.</summary>
		public static string Read (string printer)
		{
			lock (gate)
				return File.Exists (PathOf (printer)) ? File.ReadAllText (PathOf (printer)) : "";
		}

		internal static void Print (string printer, string text)
		{
			lock (gate) {
				Directory.CreateDirectory (Folder);
				File.AppendAllText (PathOf (printer), text);
			}
		}
	}

	/// <summary>What a printer is given to print, built up command by command.</summary>
	sealed class Page
	{
		readonly StringBuilder text = new StringBuilder ();

		public void Text (string s) => text.Append (s);

		public void Feed (int lines) => text.Append ('\n', lines);

		public void Mark (string mark)
		{
			if (text.Length > 0 && text [text.Length - 1] != '\n')
				text.Append ('\n');
			text.Append ('[').Append (mark).Append ("]\n");
		}

		public void Clear () => text.Clear ();

		public override string ToString () => text.ToString ();
	}
}
