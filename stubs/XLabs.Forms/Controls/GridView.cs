// Stands for the app's customised copy of the XLabs GridView: the members the pages and the Android
// renderer (src/XLabs/Forms/Controls/GridViewRenderer.cs) use. It holds the items (ItemsSource)
// and the layout the renderer draws them with, and raises ItemSelected for the item a renderer
// passes to InvokeItemSelectedEvent.
using System;
using System.Collections;
using Xamarin.Forms;

namespace XLabs.Forms.Controls
{
    public class GridView : View
    {
        public static readonly BindableProperty ItemsSourceProperty =
            BindableProperty.Create(nameof(ItemsSource), typeof(IEnumerable), typeof(GridView), null);

        public static readonly BindableProperty OrientationProperty =
            BindableProperty.Create(nameof(Orientation), typeof(Orientation), typeof(GridView), Orientation.Portrait);

        public event EventHandler<GridEventArgs<object>> ItemSelected;

        public IEnumerable ItemsSource
        {
            get { return (IEnumerable)GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }

        /// <summary>
        /// The renderer counts the columns again when this changes.
        /// </summary>
        public Orientation Orientation
        {
            get { return (Orientation)GetValue(OrientationProperty); }
            set { SetValue(OrientationProperty, value); }
        }

        public double ItemWidth { get; set; }

        public double ItemHeight { get; set; }

        public double RowSpacing { get; set; }

        public double ColumnSpacing { get; set; }

        public Thickness Padding { get; set; }

        public void InvokeItemSelectedEvent(object sender, object item)
        {
            ItemSelected?.Invoke(sender, new GridEventArgs<object>(item));
        }
    }

    /// <summary>
    /// The pages' spelling; the values are those of the app's own IxvoLor.Orientation.
    /// </summary>
    public enum Orientation
    {
        Lanscape = 0,
        Portrait = 1
    }
}
