/*
 * Shows a page that keeps the Database and ITimer it is given and sizes its title from the
 * platform IFontSize service. The constructor registers the page with the navigation timeout. On
 * resize it only adjusts the toolbar for orientation, and when the page disappears it forces a
 * generation-1 collection.
 */
using System;

using IxvoLor.Resx;

using Xamarin.Forms;

namespace IxvoLor
{
    public partial class SunPassPage : ContentPage
    {
        readonly Database _database;
        readonly ITimer _timer;

        public SunPassPage(Database database, ITimer timer)
        {
            InitializeComponent();
            _database = database;
            _timer = timer;

            labelTitle.FontSize = DependencyService.Get<IFontSize>().GetLargeSize();

            App.Initializer.MainNavigation.PushTimeout(this);
        }

        protected override void OnDisappearing()
        {
            base.OnDisappearing();
            GC.Collect(1);
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);
            // Height equal to width counts as landscape.
            bool isPortrait = height > width;

            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }
    }
}
