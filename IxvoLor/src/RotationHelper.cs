using Xamarin.Forms;

namespace IxvoLor
{
    public static class RotationHelper
    {
        /// <summary>
        /// Lays a page's root grid out again after a turn: the toolbar (row 0) keeps the height
        /// it needs in either orientation and the page content (row 1) takes the rest. A page
        /// with no toolbar has its content in row 0, which then takes the content's height.
        /// </summary>
        public static void FixToolBar(bool isPortrait, Grid rootLayout)
        {
            rootLayout.RowDefinitions.Clear();
            rootLayout.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
            rootLayout.RowDefinitions.Add(new RowDefinition { Height = new GridLength(1, GridUnitType.Star) });
        }
    }
}
