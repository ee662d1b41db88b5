/*
 * Modal help page that shows three document images and three transmission images, loaded from
 * embedded resources named after the toll carrier. It also makes visible the section that matches
 * the requested category. A tap closes the modal, and only the first tap does so.
 */
using System;
using System.Collections.Generic;
using System.Windows.Input;
using Xamarin.Forms;

namespace IxvoLor
{
	public partial class TollsHelp : ContentPage
	{
        public ICommand ClosePageCommand { get; protected set; }

        /// <summary>
        /// Always three slots, which the constructor overwrites with image sources; the list itself
        /// is never resized.
        /// </summary>
        private List<Object> _transIMG = new List<object>()
        {
            "",
            "",
            ""
        };

        public List<Object> TransIMG
        {
            get { return _transIMG; }
        }

        private List<Object> _docsIMG = new List<object>()
        {
            "",
            "",
            ""
        };

        public List<Object> DocsIMG
        {
            get { return _docsIMG; }
        }

        public TollsHelp(string tollCarrierName, SunPassType category = SunPassType.PayDocument)
		{
            InitializeComponent();

            // The binding context is set before the lists are filled, so the OnPropertyChanged
            // calls below make bound views read the new contents.
            BindingContext = this;

            // Docs
            _docsIMG [0] = ImageSource.FromResource(string.Format("{0}_DOCS1", tollCarrierName));
            // A carrier named "X" loads the resources "X_DOCS1" through "X_DOCS3"; the
            // transmission images follow the same pattern with TRANS.
            _docsIMG [1] = ImageSource.FromResource(string.Format("{0}_DOCS2", tollCarrierName));
            _docsIMG [2] = ImageSource.FromResource(string.Format("{0}_DOCS3", tollCarrierName));
            OnPropertyChanged("DocsIMG");


            // Tranmission
            _transIMG [0] = ImageSource.FromResource(string.Format("{0}_TRANS1", tollCarrierName));
            _transIMG [1] = ImageSource.FromResource(string.Format("{0}_TRANS2", tollCarrierName));
            _transIMG [2] = ImageSource.FromResource(string.Format("{0}_TRANS3", tollCarrierName));
			OnPropertyChanged("TransIMG");

            // Any other category leaves both sections with the visibility the XAML gives them.
            switch (category)
            {
                case SunPassType.Replenishment:
                    replenish.IsVisible = true;
                    break;
                case SunPassType.PayDocument:
                    document.IsVisible = true;
                    break;
            }
		}

        /// <summary>
        /// Set before the await, so a second tap during the pop returns at once instead of popping
        /// another page; it is never reset.
        /// </summary>
        bool popDone = false;
        async void OnTapGestureRecognizerTapped(object sender, EventArgs args)
        {
            if (popDone) return;
            popDone = true;
            await Navigation.PopModalAsync(); 
        }
	}
}
