/*
 * Renders a Forms grid of images on Android as a native GridView. A GridDataSource adapter asks
 * the renderer for the item count and for each cell. The renderer builds or reuses a vertical
 * layout holding an image and a caption, then starts a GetImagesAsync decode on the thread pool.
 * VisibleImageViews maps each image view to the last position it was given, so results that arrive
 * after a view has been recycled are dropped. The column count comes from the screen width, item
 * width and spacing, and is recomputed when the orientation changes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Android.App;
using Android.Content;
using Android.Views;
using Android.Widget;
using Android.OS;
using Android.Graphics;
using Android.Runtime;
using Android.Content.Res;
using IxvoLor;
using Xamarin.Forms.Platform.Android;
using System.IO;

[assembly: Xamarin.Forms.ExportRenderer(typeof(XLabs.Forms.Controls.GridView), typeof(XLabs.Forms.Controls.GridViewRenderer))]
namespace XLabs.Forms.Controls
{
    public class GridViewRenderer : Xamarin.Forms.Platform.Android.ViewRenderer<GridView, Android.Widget.GridView>
    {
        /// <summary>
        /// Shared with every GetImagesAsync; holds the latest position each recycled image view
        /// shows.
        /// </summary>
        public Dictionary<ImageView, int> VisibleImageViews { get; set; } = new Dictionary<ImageView, int>();
        public Dictionary<ImageView, GetImagesAsync> RunningAsyncTasks { get; set; } = new Dictionary<ImageView, GetImagesAsync>();

        GridDataSource _dataSource;
        int itemWidth;
        int spacing;
        Android.Widget.GridView collectionView;
        /// <summary>
        /// Snapshot of ItemsSource that GetCell reads; it is refreshed only when ItemsSource
        /// changes.
        /// </summary>
        List<object> itemsList;

        protected override void OnConfigurationChanged(Configuration newConfig)
        {
            base.OnConfigurationChanged(newConfig);
        }

        protected override void OnElementChanged(Xamarin.Forms.Platform.Android.ElementChangedEventArgs<GridView> e)
        {
            base.OnElementChanged(e);

            // Any old element is detached; a change with no new element then returns.
            if (e.NewElement == null)
            {
                // Unsubscribe
                Unbind(e.OldElement);
                return;
            }
            Unbind(e.OldElement);

            // Also sets the spacing and itemWidth fields as a side effect.
            var numberOfCol = GetNumOfColumns(e.NewElement);

            // The native grid is built only once; later element changes keep it and only rebind
            // events and the item snapshot.
            if (Control == null)
            {
                collectionView = new Android.Widget.GridView(Context);
                collectionView.SetGravity(GravityFlags.Center);
                collectionView.SetColumnWidth(Convert.ToInt32(Element.ItemWidth));
                collectionView.StretchMode = StretchMode.StretchColumnWidth;
                collectionView.SetNumColumns(numberOfCol);
                collectionView.SetPadding(Convert.ToInt32(Element.Padding.Left), Convert.ToInt32(Element.Padding.Top), Convert.ToInt32(Element.Padding.Right), Convert.ToInt32(Element.Padding.Bottom));
                collectionView.SetBackgroundColor(Element.BackgroundColor.ToAndroid());
                collectionView.SetHorizontalSpacing(Convert.ToInt32(Element.ColumnSpacing));
                collectionView.SetVerticalSpacing(Convert.ToInt32(Element.RowSpacing));

                collectionView.Adapter = DataSource;
                collectionView.ItemClick += CollectionViewItemClick;

                SetNativeControl(collectionView);
            }

            Bind(e.NewElement);
        }

        //Make sure you subscribe and unsubscribe events
        private void Unbind(GridView oldElement)
        {
            if (oldElement != null)
            {
                oldElement.PropertyChanged -= ElementPropertyChanged;
            }
        }

        //Save a reference to ItemsSource list 
        //It help us to ignore OldValue parametr and get current ItemsSource list directly from control
        private void Bind(GridView newElement)
        {
            if (newElement != null)
            {
                newElement.PropertyChanged += ElementPropertyChanged;
                SaveItemsList(newElement);
            }
        }

        //Save ItemsSource collecetion to separate variable
        private void SaveItemsList(GridView gv)
        {
            // A null ItemsSource leaves the previous snapshot in place.
            if (gv?.ItemsSource != null)
            {
                itemsList = gv.ItemsSource.Cast<object>().ToList();
            }
        }

        //Check if some one has changed ItemsSource to reload all collection
        private void ElementPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
					if (e.PropertyName == GridView.ItemsSourceProperty.PropertyName)
					{
						// Redraws every cell and scrolls back to the top before the snapshot is
						// refreshed for the new source.
						Control?.InvalidateViews();
						Control?.SetSelection(0);
						SaveItemsList(Element);
					}

					if (Element != null && e.PropertyName == GridView.OrientationProperty.PropertyName)
					{
						// The display width differs after rotation, so the column count is worked
						// out again.
						var numberOfCol = GetNumOfColumns(Element);
						Control.SetNumColumns(numberOfCol);
					}
				}

        //Retriev items from ItemsSource. 
        private GridDataSource DataSource => _dataSource ?? (_dataSource = new GridDataSource(GetCell, RowsInSection));


        public int RowsInSection()
        {
            // The count comes from the live ItemsSource, not from the itemsList snapshot.
            if (Element.ItemsSource == null)
            {
                return 0;
            }

            var counter = 0;
            foreach (var item in Element.ItemsSource)
            { counter++; }
            return counter;
        }

        public Android.Views.View GetCell(int position, Android.Views.View convertView, Android.Views.ViewGroup parent)
        {
            IBitmapeable item = null;

            // Every 50th position requested forces a full garbage collection.
            if (position % 50 == 0)
            {
                GC.Collect();
            }

            // Every 15th position restarts the app's timeout timer, so scrolling counts as
            // activity.
            if (position % 15 == 0 && IxvoLor.App.Initializer != null)
            {
                App.Initializer.TimeoutTimer.Reset();
            }

            try
            {
                // A position past the snapshot leaves item null, and the cell is then returned
                // without a new image or caption.
                if (position < itemsList.Count())
                {
                    item = itemsList.ElementAt(position) as IBitmapeable;
                }
            }
            catch (Exception e)
            {
                Console.WriteLine("Error getting item: " + e.Message);
            }

            ImageView imageView;
            TextView textView;
            LinearLayout linearLayout;

            if (convertView == null)
            {
                imageView = new ImageView(Context);
                imageView.LayoutParameters = new AbsListView.LayoutParams(Convert.ToInt32(Element.ItemWidth), Convert.ToInt32(Element.ItemHeight));
                imageView.SetScaleType(ImageView.ScaleType.FitCenter);
                imageView.SetPadding(3, 3, 3, 3);

                linearLayout = new LinearLayout((Activity)Context);
                linearLayout.SetHorizontalGravity(GravityFlags.Center);
                linearLayout.Orientation = Android.Widget.Orientation.Vertical;
                linearLayout.AddView(imageView);

                textView = new TextView((Activity)Context);
                textView.Gravity = GravityFlags.Center;
                textView.Text = item?.GetImageText();
                linearLayout.AddView(textView);
            }
            else
            {
                // Recycled cells are assumed to be the layout built above: the image at child 0,
                // the caption at child 1.
                linearLayout = convertView as LinearLayout;
                imageView = linearLayout.GetChildAt(0) as ImageView;
                textView = linearLayout.GetChildAt(1) as TextView;
            }

            if (item != null)
            {
                // The mapping must be written before the task is built, because the GetImagesAsync
                // constructor throws if the view is missing from the dictionary.
                VisibleImageViews[imageView] = position;
                GetImagesAsync task = new GetImagesAsync(item, imageView, VisibleImageViews, position);
                // Arguments go in the order width, height, path, matching the indexes
                // RunInBackground reads.
                task.ExecuteOnExecutor(AsyncTask.ThreadPoolExecutor, Element.ItemWidth, Element.ItemHeight, item.GetImagePath());

                textView.Text = item.GetImageText();
                // The caption is hidden when it is blank or when the app setting turns codes off.
                if (string.IsNullOrWhiteSpace(item.GetImageText()) || !App.Initializer.ShowProductsCodeOnImages)
                {
                    textView.Visibility = ViewStates.Gone;
                }
                else
                {
                    textView.Visibility = ViewStates.Visible;
                }
            }

            return linearLayout;
        }

        public int GetNumOfColumns(GridView gv)
        {
            var metrics = Resources.DisplayMetrics;
            spacing = (int)gv.ColumnSpacing;
            var w = Resources.DisplayMetrics.WidthPixels;
            itemWidth = (int)gv.ItemWidth;
            // Whole item slots fit first; for example, width 1150, item 150 and spacing 100 give 4
            // slots with 150 pixels left.
            int number_of_columns = w / (itemWidth + spacing);

            var widthToCompare = w - (number_of_columns * (itemWidth + spacing));
            // The last column needs no trailing spacing, so a leftover of at least one item width
            // adds a column: the 150 left above makes 5.
            if (widthToCompare >= itemWidth)
            {
                number_of_columns++;
            }

            return number_of_columns;
        }

        //Invoke ItemTapped event 
        private void CollectionViewItemClick(object sender, Android.Widget.AdapterView.ItemClickEventArgs e)
        {
            // The tapped item is taken from the live ItemsSource by position.
            var item = Element.ItemsSource.Cast<object>().ElementAt(e.Position);
            Element.InvokeItemSelectedEvent(this, item);
        }

        protected override void Dispose(bool disposing)
        {
            // Forces a collection before the base renderer disposes.
            GC.Collect();
            base.Dispose(disposing);
        }
    }

    public class GridDataSource : BaseAdapter
    {
        public delegate View OnGetCell(int position, View convertView, Android.Views.ViewGroup parent);
        public delegate int OnRowsInSection();

        readonly OnGetCell _onGetCell;
        readonly OnRowsInSection _onRowsInSection;

        public GridDataSource(OnGetCell onGetCell, OnRowsInSection onRowsInSection)
        {
            _onGetCell = onGetCell;
            _onRowsInSection = onRowsInSection;
        }

        public override int Count
        {
            // Asks the renderer every time, so the count follows the live source.
            get { return _onRowsInSection(); }
        }

        public override Java.Lang.Object GetItem(int position)
        {
            // Items are never given out through the adapter; cells come only from GetView.
            return null;
        }

        public override long GetItemId(int position)
        {
            return 0;
        }

        public override Android.Views.View GetView(int position, Android.Views.View convertView, Android.Views.ViewGroup parent)

        {
            return _onGetCell(position, convertView, parent);
        }

        public void Dispose()
        {
            GC.Collect();
            base.Dispose();
        }
    }

    /// <summary>
    /// Decodes one item's image off the UI thread and sets it on the image view only if that view
    /// still shows the same position.
    /// </summary>
    public class GetImagesAsync : AsyncTask<string, int, Bitmap>
    {
        public IBitmapeable Item { get; private set; }
        public ImageView MImageView { get; private set; }
        public Dictionary<ImageView, int> VisibleImageViews { get; set; }
        public int ImagePosition { get; private set; }
        public GetImagesAsync(IBitmapeable item, ImageView imageView, Dictionary<ImageView, int> visibleImageViews, int imageViewPosition)
        {
            Item = item;
            MImageView = imageView;
            VisibleImageViews = visibleImageViews;
            ImagePosition = imageViewPosition;
            // The caller must register the view in visibleImageViews first; otherwise construction
            // throws.
            if (!visibleImageViews.ContainsKey(imageView))
            {
                throw new Exception("Image must be added to Visible Image View dictionary if you want to do this background job.");
            }
        }

        protected override Bitmap RunInBackground(params string[] @params)
        {
            try
            {
                var reqWidth = double.Parse(@params[0]);
                var reqHeight = double.Parse(@params[1]);
                var imagePath = @params[2];

                var options = new BitmapFactory.Options();
                options.InPurgeable = true;
                options.InPreferQualityOverSpeed = false;
                options.InSampleSize = 2;
                options.InPreferredConfig = Bitmap.Config.Rgb565;
                // First pass reads only the dimensions into OutWidth and OutHeight, without
                // allocating pixels.
                options.InJustDecodeBounds = true;
                BitmapFactory.DecodeFile(imagePath, options);

                // The sample size is picked from the real size, then the second pass decodes
                // pixels. Rgb565 uses 2 bytes per pixel.
                options.InSampleSize = calculateInSampleSize(options, Convert.ToInt32(reqWidth), Convert.ToInt32(reqHeight));
                options.InJustDecodeBounds = false;

                // Decode bitmap with inSampleSize set
                Bitmap bitmap = BitmapFactory.DecodeFile(imagePath, options);

                // If the file does not decode, a fallback image from the app's image folder is
                // tried with the same options.
                if (bitmap == null && App.Initializer != null)
                {
                    bitmap = BitmapFactory.DecodeFile(System.IO.Path.Combine(App.Initializer.ImageUpdates.ImagePath, "000000.png"), options);
                }
                return bitmap;
            }
            catch (Exception e)
            {
                // Any failure, such as bad numbers in params, yields a null bitmap.
                GC.Collect();
            }

            return null;
        }

        protected override void OnPostExecute(Bitmap result)
        {
            // OnPostExecute runs on the UI thread.
            if (result != null)
            {
                // Views are recycled while scrolling, so a result whose view now maps to another
                // position is dropped.
                if (VisibleImageViews[MImageView] == ImagePosition)
                {
                    MImageView.SetImageBitmap(result);
                }
            }
        }

        public int calculateInSampleSize(BitmapFactory.Options options, int reqWidth, int reqHeight)
        {
            // Raw height and width of image
            int height = options.OutHeight;
            int width = options.OutWidth;
            int inSampleSize = 1;

            // For example, a 2000x1500 image requested at 200x200 has halves 1000x750; 2 keeps
            // both at least 500x375, 4 gives 250x187, and 187 is not above 200, so 4 is returned.
            if (height > reqHeight || width > reqWidth)
            {
                int halfHeight = height / 2;
                int halfWidth = width / 2;

                // Calculate the largest inSampleSize value (power of 2) that keeps both
                // height and width larger than the requested height and width.
                while ((halfHeight / inSampleSize) > reqHeight && (halfWidth / inSampleSize) > reqWidth)
                {
                    inSampleSize *= 2;
                }
            }

            return inSampleSize;
        }

    }
}
