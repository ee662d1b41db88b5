using System.IO;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// Names and paths of the images ImageUpdate downloads. A name is what the item shows in
    /// place of a missing image (GetImageText) plus ".png", and the server serves it under the
    /// same name without the extension.
    /// </summary>
    public static class ImagePathHelper
    {
        public static string ProductImageName(string code)
        {
            return code + ".png";
        }

        public static string CarrierImageName(string name)
        {
            return name + ".png";
        }

        public static string ProductGrouperImageName(string grouperId)
        {
            return "Grouper_" + grouperId + ".png";
        }

        /// <summary>
        /// The image's path in the images folder. With orNotFoundImage a missing image gives the
        /// "image not found" logo instead; a grid shows a missing image's text on its own.
        /// </summary>
        public static string DownloadedImagePath(string imageName, bool orNotFoundImage = false)
        {
            var imagePath = Path.Combine(App.Initializer.ImageUpdates.ImagePath, imageName);
            if (orNotFoundImage && !DependencyService.Get<IDocuments>().ImageExist(imagePath))
            {
                return Path.Combine(App.Initializer.ImageUpdates.ImagePath, ImagesConstant.ImageNotFoundName);
            }
            return imagePath;
        }
    }
}
