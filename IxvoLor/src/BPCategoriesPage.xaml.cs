/*
 * Shows one tappable image per bill-payment category loaded from the app database, binding the
 * list to CategoryImages and trimming the XAML grid's preset children to the category count. Each
 * image comes from the embedded resource named "BP_" plus the category's short name, or
 * "BP_MISSING" when no such resource exists. On every size change the grid is rebuilt into a
 * near-square layout sized by GetRowsAndColumns. Tapping an image replaces the main page with the
 * biller selection for that category.
 */
using Acr.UserDialogs;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
    public partial class BPCategoriesPage : ContentPage, INotifyPropertyChanged
    {
        public static  int      NumberOfCategories = 9;

        #region  categories   
        private IEnumerable<BPCategories>  _categories;
        #endregion

        #region CategoryImages 
        /// <summary>
        /// Each entry holds the image, the category short name (Item2) and the long name (Item3).
        /// ImageTapped expects a tapped image's parameter to be one of these tuples.
        /// </summary>
        private IList<Tuple< ImageSource, string, string>>  _categoryImages;

        public IList<Tuple<ImageSource, string, string>>    CategoryImages
        {
            get
            {
                return _categoryImages;
            }

            set
            {
                _categoryImages = value;
                // Replacing the list raises the change for the XAML bindings, but changes made
                // inside the list raise nothing.
                OnPropertyChanged("CategoryImages");
            }
        }
        #endregion

        public BPCategoriesPage()
        {
            InitializeComponent();
            labelTitle.FontSize = DependencyService.Get<IFontSize>().GetPlusSize();

            _categories     = App.Initializer.Database.GetBPCategories();

            // The embedded resource names are listed once, so the Select below can check that an
            // image exists before loading it.
            string[]   resourcesAvailable = GetType().GetTypeInfo().Assembly.GetManifestResourceNames();


            var _categoryImages = _categories.Select(x =>
                                                    Array.IndexOf(resourcesAvailable, "BP_" + x.ShortName) >= 0 ?
                                                        new Tuple<ImageSource, string, string>(ImageSource.FromResource("BP_" + x.ShortName), x.ShortName, x.LongName) :
                                                        new Tuple<ImageSource, string, string>(ImageSource.FromResource("BP_MISSING"       ), x.ShortName, x.LongName)).ToList();

            // Extra grid children are removed at index Count until one child per category is left.
            // With 7 categories and 9 children, the children at 7 and 8 go, since the later one
            // shifts down. When there are more categories than children, nothing is added.
            while (_categoryImages.Count < gridMainFrame.Children.Count)
            {
                gridMainFrame.Children.RemoveAt(_categoryImages.Count);
            }

            // The local list is assigned through the property rather than the field, so the change
            // notification fires.
            CategoryImages = _categoryImages;

            App.Initializer.MainNavigation.PushTimeout(this);
        }

        public void ImageTapped(object sender, EventArgs e)
        {
            // The direct cast needs the sender to be a TapableImage. Any other parameter gives
            // null from the as-cast, and the null-conditional test then skips navigation, as it
            // also does for an empty short name.
            var   categoryInfo    = ((TapableImage)sender).TappedParam as Tuple< ImageSource, string, string>;

            if (categoryInfo?.Item2?.Length > 0)
            {
                Application.Current.MainPage  = new BPSelectBillerPage(categoryInfo.Item2, App.Initializer.TimeoutTimer, categoryInfo.Item3);
            }
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();
            // The binding context is set after the constructor has filled CategoryImages, so the
            // bindings resolve against this page.
            BindingContext = this;
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);
            // A square area counts as landscape.
            var isPortrait = height > width;
            RotationHelper.FixToolBar(isPortrait, rootLayout);
            // The definitions are cleared first because FillWithChildrensColumnsOrRows only adds
            // them.
            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();

            if (isPortrait)
            {
                FillWithChildrensColumnsOrRows(true, width, height);
            }
            else
            {
                FillWithChildrensColumnsOrRows(false, width, height);
            }
            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }

        private void FillWithChildrensColumnsOrRows(bool isPortrait, double width, double height)
        {

            var numberOfChildren = gridMainFrame.Children.Count;

            // Item1 is the number of cells across the width and is used as the column count. Item2
            // is the number down the height and is used for rows, whatever the local names say.
            var numbers = GetRowsAndColumns(width, height, numberOfChildren);
            var rows = numbers.Item1;
            var columns = numbers.Item2;

            for (var i = 0; i < rows; i++)
            {
                // Integer division gives equal star weights, e.g. 100 / 3 = 33 for each of three
                // columns, so they share the width evenly.
                var gridLength = new GridLength(100 / rows, GridUnitType.Star);
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = gridLength });
            }

            for (var i = 0; i < columns; i++)
            {
                var gridLength = new GridLength(100 / columns, GridUnitType.Star);
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = gridLength });
            }

            for (var i = 0; i < numberOfChildren; i++)
            {
                var view = gridMainFrame.Children[i];
                // Children fill row by row. With 3 columns, child 4 lands at column 4 % 3 = 1, row
                // 4 / 3 = 1.
                Grid.SetColumn(view, i % rows);
                Grid.SetRow(view, i / rows);
            }
        }

        public Tuple<int, int> GetRowsAndColumns(double width, double height, int childs)
        {
            var heightCalc = height;
            var widthCalc = width;
            // The cell count is taken from "childs".
            var childsCalc = (double)childs;

            // First fit: h1 cells across so about childs roughly square cells fill the area; w1 is the
            // cell size that fits. With 6 children at 800x600, h1 = ceil(sqrt(8)) = 3, floor(3*600/800)*3 = 6 is
            // not below 6, so w1 = 800/3.
            var h1 = Math.Ceiling(Math.Sqrt(childsCalc * widthCalc / heightCalc));
            // When the first fit leaves too few rows, the cell size is set by height instead. With
            // 3 children at 800x600, h1 = 2 and floor(2*600/800)*2 = 2 is below 3, so w1 =
            // 600/ceil(1.5) = 300. That gives 800/300 = 2 columns, and with w2 = 300, 2 rows.
            var w1 = (Math.Floor(h1 * heightCalc / widthCalc) * h1) < childsCalc
                            ? heightCalc / (Math.Ceiling(h1 * heightCalc / widthCalc))
                            : widthCalc / h1;

            // Same fit with width and height swapped; with 6 children at 800x600, h2 = ceil(sqrt(4.5)) = 3,
            // floor(3*800/600)*3 = 9, so w2 = 600/3.
            var h2 = Math.Ceiling(Math.Sqrt(childsCalc * heightCalc / widthCalc));
            var w2 = (Math.Floor(h2 * widthCalc / heightCalc) * h2) < childsCalc
                            ? widthCalc / (Math.Ceiling(widthCalc * h2 / heightCalc))
                            : heightCalc / h2;

            // With 6 children at 800x600 this gives (3, 3). A zero width or height makes the cell size infinite
            // or NaN, so the cast result is not meaningful.
            return new Tuple<int, int>((int)(width / w1), (int)(height / w2));
        }
    }
}
