using IxvoLor.Pages.Prepaid;
using System;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// Activation review information page.
    /// </summary>
    public partial class ActivationReviewInfoATT : ContentPage
    {
        private bool _isPortrait;

        /// <summary>
        /// Gets or sets the activation order.
        /// </summary>
        /// <value>The activation order.</value>
        public SimActivationOrder ActivationOrder { get; set; }

        /// <summary>
        /// Gets or sets the current product.
        /// </summary>
        /// <value>The current product.</value>
        public ProductLoadDetail CurrentProduct { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether this instance is portrait.
        /// </summary>
        /// <value><c>true</c> if this instance is portrait; otherwise, <c>false</c>.</value>
        public bool IsPortrait
        {
            get { return _isPortrait; }
            set
            {
                _isPortrait = value;
                OnPropertyChanged("IsPortrait");
            }
        }
        /// <summary>
        /// Initializes a new instance of the <see cref="ActivationReviewInfoATT" /> class.
        /// </summary>
        /// <param name="order">The order.</param>
        public ActivationReviewInfoATT(SimActivationOrder order)
        {
            InitializeComponent();

            // Resources is replaced here; CreateStyles, which runs later in this constructor,
            // adds ButtonStyle alongside these four font entries.
            Resources = new ResourceDictionary();
            Resources.Add("MediumFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
            Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());
            Resources.Add("MessageFontSize", DependencyService.Get<IFontSize>().GetSmallSize());
            Resources.Add("SubtitleFontSize", DependencyService.Get<IFontSize>().GetLargeSize());

            ActivationOrder = order;
            CurrentProduct = App.Initializer.CurrentProduct;

            BindingContext = this;
            // The SIM row keeps its XAML text unless the order carries a SIM number.
            if (ActivationOrder.SimNumber != null)
            {
                simNumberLabel.Text = "Sim:";
                simNumberValue.Text = ActivationOrder.SimNumber;
            }

            // Passwords over three characters show only their last two; shorter ones are fully
            // masked. "secret" shows "••••et", "abc" shows "•••".
            if (ActivationOrder.OldAccountPassword != null)
            {
                int length = ActivationOrder.OldAccountPassword.Length;
                if (length > 3)
                {
                    passwordLabel.Text = new string('•', length - 2) + ActivationOrder.OldAccountPassword.Substring(length - 2);
                }else
                {
                    passwordLabel.Text = new string('•', length);
                }
            }

            CreateStyles();
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        /// <summary>
        /// Called when [tapped product name].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="args">The <see cref="EventArgs" /> instance containing the event data.</param>
        public async void OnTappedProductName(object sender, EventArgs args)
        {
            await Navigation.PushModalAsync(new ProductInfo(App.Initializer.CurrentProduct));
        }

        /// <summary>
        /// Called when [continue clicked].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="args">The <see cref="EventArgs" /> instance containing the event data.</param>
        protected void OnContinueClicked(object sender, EventArgs args)
        {
            // MainPage is replaced, so this review page cannot be returned to with Back; the null
            // second argument is passed as is.
            Application.Current.MainPage = new PlaceOrderPage(ActivationOrder, null);
        }

        /// <summary>
        /// Called when [appearing].
        /// </summary>
        protected override void OnAppearing()
        {
            base.OnAppearing();
            // Port-in section appears only for orders flagged PortInAfterActivate, unlike the
            // entry page, which always adds it.
            if (ActivationOrder.PortInAfterActivate)
            {
                activationHeader.AddPortInSection();
            }
            activationHeader.BuildStepsControl(EActivationStep.ReviewInfo);
        }

        /// <summary>
        /// Creates the styles.
        /// </summary>
        protected void CreateStyles()
        {
            var normalButtonStyle = new Style(typeof(Button));

            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.FontSizeProperty,
                Value = DependencyService.Get<IFontSize>().GetMediumSize()
            });
            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.TextColorProperty,
                Value = Xamarin.Forms.Color.FromHex("#3a3a3a")
            });
            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.BorderColorProperty,
                Value = Xamarin.Forms.Color.FromHex("#d6d6d6")
            });
            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.BorderWidthProperty,
                Value = 1
            });
            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.BorderRadiusProperty,
                Value = 2
            });
            normalButtonStyle.Setters.Add(new Setter
            {
                Property = Button.FontAttributesProperty,
                Value = FontAttributes.Bold
            });

            normalButtonStyle.Setters.Add(new Setter
            {
                Property = BackgroundColorProperty,
                Value = Xamarin.Forms.Color.FromHex("e9ffe9")
            });

            var buttonStyle = normalButtonStyle;


            Resources.Add("ButtonStyle", buttonStyle);
        }

        /// <summary>
        /// Called when [size allocated].
        /// </summary>
        /// <param name="width">The width.</param>
        /// <param name="height">The height.</param>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // Unlike the entry page, this grid's two rows and two columns come from the XAML and
            // are resized here; a zero-size row or column hides it, so the button sits below the
            // details in portrait and beside them in landscape.
            IsPortrait = height > width;
            if (IsPortrait)
            {
                gridFinish.ColumnDefinitions[0].Width = new GridLength(100, GridUnitType.Star);
                gridFinish.ColumnDefinitions[1].Width = new GridLength(0, GridUnitType.Absolute);
                gridFinish.RowDefinitions[0].Height = new GridLength(60, GridUnitType.Star);
                gridFinish.RowDefinitions[1].Height = new GridLength(40, GridUnitType.Star);
                Grid.SetColumn(continueBtn, 0);
                Grid.SetRow(continueBtn, 1);
                return;
            }
            gridFinish.ColumnDefinitions[0].Width = new GridLength(60, GridUnitType.Star);
            gridFinish.ColumnDefinitions[1].Width = new GridLength(40, GridUnitType.Star);
            gridFinish.RowDefinitions[0].Height = new GridLength(100, GridUnitType.Star);
            gridFinish.RowDefinitions[1].Height = new GridLength(0, GridUnitType.Absolute);
            Grid.SetColumn(continueBtn, 1);
            Grid.SetRow(continueBtn, 0);
        }
    }
}
