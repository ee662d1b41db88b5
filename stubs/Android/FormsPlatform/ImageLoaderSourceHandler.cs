// Stands for Xamarin.Forms' Android ImageLoaderSourceHandler: the bitmap of an image source that
// gives a stream (a URI, through Forms' image cache, or a stream); null for another source or a
// stream that is no image.
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using Android.Content;
using Android.Graphics;

namespace Xamarin.Forms.Platform.Android
{
    public sealed class ImageLoaderSourceHandler
    {
        public async Task<Bitmap> LoadImageAsync(ImageSource imagesource, Context context, CancellationToken cancelationToken = default)
        {
            if (!(imagesource is IStreamImageSource source))
            {
                return null;
            }
            using (var stream = await source.GetStreamAsync(cancelationToken).ConfigureAwait(false))
            {
                if (stream == null)
                {
                    return null;
                }
                var copy = new MemoryStream();
                await stream.CopyToAsync(copy, cancelationToken).ConfigureAwait(false);
                copy.Position = 0;
                var size = Bitmap.ReadSize(copy);
                return size == null ? null : new Bitmap(size.Value.Width, size.Value.Height);
            }
        }
    }
}
