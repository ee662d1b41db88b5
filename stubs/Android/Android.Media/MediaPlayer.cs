// Stand-in for Mono.Android's Android.Media.MediaPlayer: the device has no speaker, so playing a sound file takes
// no time: Prepare checks the source and raises Prepared, Start plays it to the end and raises Completion;
// Release drops the source.
using System;
using System.IO;
using Android.Runtime;
using Java.IO;

namespace Android.Media
{
	[Register ("android/media/MediaPlayer", DoNotGenerateAcw = true)]
	public class MediaPlayer : Java.Lang.Object
	{
		FileDescriptor source;

		public event EventHandler Prepared;

		public event EventHandler Completion;

		public void SetDataSource (FileDescriptor fd, long offset, long length)
		{
			source = fd;
		}

		public void Prepare ()
		{
			if (source == null || !File.Exists (source.Path))
				throw new Java.Lang.IllegalStateException ("No data source");
			Prepared?.Invoke (this, EventArgs.Empty);
		}

		public void Start () => Completion?.Invoke (this, EventArgs.Empty);

		public void Release () => source = null;
	}
}
