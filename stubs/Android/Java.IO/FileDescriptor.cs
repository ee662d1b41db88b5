// Stand-in for Mono.Android's Java.IO.FileDescriptor: an open file, here named by its path.
using Android.Runtime;

namespace Java.IO
{
	[Register ("java/io/FileDescriptor", DoNotGenerateAcw = true)]
	public sealed class FileDescriptor : Java.Lang.Object
	{
		internal FileDescriptor (string path)
		{
			Path = path;
		}

		internal string Path { get; }
	}
}
