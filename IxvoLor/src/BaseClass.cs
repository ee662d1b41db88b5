using System;
using System.ComponentModel;

namespace IxvoLor
{
    /// <summary>
    /// Base of everything a product grid shows (products, carriers, groupers, the top sellers):
    /// the image and text a grid cell draws, the bitmap the renderer loaded for it, and property
    /// change notification for bindings.
    /// </summary>
    public class BaseClass : IBitmapeable, INotifyPropertyChanged, IDisposable
    {
        object _bitmap;

        public event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        public void SetBitmap(object bitmap)
        {
            _bitmap = bitmap;
        }

        public object GetBitmap()
        {
            return _bitmap;
        }

        public virtual string GetImagePath()
        {
            return string.Empty;
        }

        public virtual string GetImageText()
        {
            return string.Empty;
        }

        /// <summary>
        /// Lets go of the loaded bitmap (disposing it when it can be), so a page leaving the grid
        /// frees the images of its items.
        /// </summary>
        public void Dispose()
        {
            (_bitmap as IDisposable)?.Dispose();
            _bitmap = null;
        }
    }
}
