/*
 * Exposes an untyped platform bitmap slot plus an image path and text.
 */
using Xamarin.Forms;

namespace IxvoLor
{
    public interface IBitmapeable
    {
        void SetBitmap(object bitmap);

        object GetBitmap();

        string GetImagePath();

        string GetImageText();
    }
}
