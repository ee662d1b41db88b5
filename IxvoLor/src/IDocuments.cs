/*
 * Abstracts platform file access for image and flag folders; openImg hands the caller a FileStream
 * to dispose.
 */
using System.IO;

namespace IxvoLor
{
    public interface IDocuments
	{
		string GetImagesPath();
		string GetFlagsFolder();
		bool CreateFlagsFolder();
		bool ImageExist(string imagePath);
        System.IO.FileStream openImg(string imagePath);
    }
}
