/*
 * Keeps two app-private folders under the personal folder: an images folder seeded with bundled
 * drawables, and a flags folder filled by copying a zip from the app assets and unpacking it.
 * Paths are rebuilt from SpecialFolder.Personal on each call, and only GetImagesPath and
 * CreateFlagsFolder create missing folders or files, so they should run before ImageExist or
 * openImg look for anything inside them.
 */
using System;
using Android.OS;
using Android.App;
using System.Resources;
using Android;
using System.IO;
using Xamarin.Forms;
using Android.Content;
using System.IO.Compression;
using CustomExtensions;

[assembly: Xamarin.Forms.Dependency(typeof(IxvoLor.Droid.Documents_Android))]
namespace IxvoLor.Droid
{
    public class Documents_Android : IDocuments
    {
        public Context Context { get { return Android.App.Application.Context; } }

        public string GetImagesPath()
        {
            string documentsPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal);
            var imgFolderPath = Path.Combine(documentsPath, "IxvoLorImages");
            if(!Directory.Exists(imgFolderPath))
            {
                Directory.CreateDirectory(imgFolderPath);
            }

            var promoFolderImgPath = Path.Combine(imgFolderPath, "000000.png");
            // Existing files are never overwritten, so an updated drawable only reaches devices
            // that lack the file.
            CopyRawImageToFolder(Resource.Drawable.logo, promoFolderImgPath);


            var promotionsImagePath = Path.Combine(imgFolderPath, "PROMOTIONS.png");
            CopyRawImageToFolder(Resource.Drawable.PROMOTIONS, promotionsImagePath);

            // Returns the folder itself; callers combine it with a file name such as
            // PROMOTIONS.png.
            return imgFolderPath;
        }

        void CopyRawImageToFolder(int rawImageId, string fileName)
        {
            // Skipping existing files keeps this cheap, since GetImagesPath recopies on every
            // call.
            if(File.Exists(fileName))
            {
                return;
            }

            // Copy the resource image to the images folder
            using (Stream resourceTestImageStream = Context.Resources.OpenRawResource(rawImageId))
            {
                if (resourceTestImageStream == null)
                {
                    // No file is written here, so a later call tries the copy again.
                    return;
                }

                resourceTestImageStream.Save(fileName);
            }
        }

        public bool CreateFlagsFolder()
        {
            string destinationPath = GetFlagsFolder();

            try
            {
                if (!Directory.Exists(destinationPath))
                {
                    Directory.CreateDirectory(destinationPath);
                }

                string zipDestinationFile = Path.Combine(destinationPath, "flags.zip");

                //copy if it doesn't exist
                if (!File.Exists(zipDestinationFile))
                {
                    using (Stream resourceTestImageStream = Context.Assets.Open("flags/flags.zip"))
                    {
                        if (resourceTestImageStream != null)
                        {
                            resourceTestImageStream.Save(zipDestinationFile);
                        }
                    }
                }

                //extract unless the flags folder already contains 257 files
                if (Directory.GetFiles(destinationPath).Length != 257)
                {
                    // This overload does not overwrite, so if some extracted files already exist
                    // it throws, and the method reports false.
                    ZipFile.ExtractToDirectory(zipDestinationFile, destinationPath);
                }


            }
            catch (Exception ex)
            {
                // Any failure, such as a missing asset or an extraction clash, becomes false
                // rather than an exception.
                return false;
            }

            return true;
        }

        public string GetFlagsFolder()
        {
            string documentsPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal);
            return Path.Combine(documentsPath, "flags");
        }

        public bool ImageExist(string imagePath)
        {
            return File.Exists(imagePath);
        }

        /// <summary>
        /// The caller owns the returned stream and must dispose it; a missing file throws here
        /// rather than returning null.
        /// </summary>
        public FileStream openImg(String imagePath)
        {
            return File.OpenRead(imagePath);
        }

       

    }
}
