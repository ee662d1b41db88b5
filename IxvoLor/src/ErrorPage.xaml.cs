/*
 * Shows an error message: the constructor stores the text in ErrorText, adds a PlusFontSize
 * resource and binds the page to itself, and each resize adjusts the toolbar for the orientation.
 */
using Xamarin.Forms;

namespace IxvoLor
{
    public partial class ErrorPage : ContentPage
    {
        public string ErrorText { get; set; }
        public ErrorPage(string error)
        {
            InitializeComponent();
            ErrorText = error;
            Resources = new ResourceDictionary
            {
                { "PlusFontSize",DependencyService.Get<IFontSize>().GetPlusSize() }
            };
            BindingContext = this;
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            bool isPortrait = height > width;
            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }

    }
}
