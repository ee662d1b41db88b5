/*
 * Shows a review step for a SIM activation order before it is placed. The constructor fills page
 * resources with font sizes and copies in the order and the current product. It also shows the SIM
 * identifier and a masked old password, adds a button style, and passes the page to the main
 * navigation's PushTimeout. On appearing, the steps header is built. On each size change, the
 * bottom grid is rearranged by orientation. Continue swaps the app's main page for the order
 * placement page.
 */
using System;
using IxvoLor.Pages.Prepaid;
using Xamarin.Forms;

namespace IxvoLor
{
	public partial class ActivationReviewInfo: ContentPage
	{
		private bool _isPortrait;

		public SimActivationOrder ActivationOrder { get; set; }

		public ProductLoadDetail CurrentProduct { get; set; }

		/// <summary>
		/// Raises a change notice on every set so that bindings to IsPortrait refresh whenever
		/// OnSizeAllocated recomputes it.
		/// </summary>
		public bool IsPortrait 
		{ 
			get
			{
				return _isPortrait;
			}
			set
			{
				_isPortrait = value;
				OnPropertyChanged("IsPortrait");
			}
		}

		public ActivationReviewInfo(SimActivationOrder order)
		{
			InitializeComponent();

			// A fresh dictionary replaces the page's Resources before the four font sizes are
			// added to it.
			Resources = new ResourceDictionary();
			Resources.Add("MediumFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
			Resources.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());
			Resources.Add("MessageFontSize", DependencyService.Get<IFontSize>().GetSmallSize());
			Resources.Add("SubtitleFontSize", DependencyService.Get<IFontSize>().GetLargeSize());

			ActivationOrder = order;
			CurrentProduct = App.Initializer.CurrentProduct;

			// Bindings resolve against the page itself, so ActivationOrder, CurrentProduct and
			// IsPortrait are all reachable from the markup.
			BindingContext = this;

			if (ActivationOrder.EZCodeNumber != null)
			{
				simNumberLabel.Text = "EZ Code:";
				simNumberValue.Text = ActivationOrder.EZCodeNumber;
			}

			// This check runs after the EZ Code one, so when both values are set, the SIM number
			// overwrites both label and value.
			if (ActivationOrder.SimNumber != null)
			{
				simNumberLabel.Text = "Sim Number(ICCID):";
				simNumberValue.Text = ActivationOrder.SimNumber;
			}

			if(ActivationOrder.OldAccountPassword != null) 
			{
				int length = ActivationOrder.OldAccountPassword.Length;
				// For lengths above 3, only the last two characters stay visible: "abcdef" (6)
				// gives "••••ef", and length 4 gives "••" plus two characters. Lengths up to 3 are
				// fully masked, so "abc" gives "•••".
				if (length > 3)
				{
					passwordLabel.Text = new string('•', length-2) + ActivationOrder.OldAccountPassword.Substring(length-2) ;
				}
				else 
				{
					passwordLabel.Text = new string('•', length);
				}
			}
			
			CreateStyles();

			App.Initializer.MainNavigation.PushTimeout(this);
		}

		public async void OnTappedProductName(object sender, EventArgs args) {
			await Navigation.PushModalAsync(new ProductInfo(App.Initializer.CurrentProduct));
		}

		protected void OnContinueClicked(object sender, EventArgs args)
		{
			// Assigning MainPage replaces the whole page stack rather than pushing onto it.
			Application.Current.MainPage = new PlaceOrderPage(ActivationOrder, null);
		}

		protected override void OnAppearing()
		{
			base.OnAppearing();

			// The port-in section is added before the steps control is built.
			if (ActivationOrder.PortInAfterActivate)
			{
				activationHeader.AddPortInSection();
			}
			activationHeader.BuildStepsControl(EActivationStep.ReviewInfo);
		}

		protected void CreateStyles()
		{
			var buttonStyle = new Style(typeof(Button))
			{
				Setters =
				{
					new Setter {
						Property = Button.FontSizeProperty,
						Value = DependencyService.Get<IFontSize>().GetMediumSize()
					},
					new Setter
					{
						Property = Button.TextColorProperty,
						Value = Color.FromHex("#3a3a3a"),
					},
					new Setter
					{
						Property = Button.BorderColorProperty,
						Value = Color.FromHex("#d6d6d6"),
					},
					new Setter
					{
						Property = Button.BorderWidthProperty,
						Value = 1,
					},
					new Setter
					{
						Property = Button.BorderRadiusProperty,
						Value = 2,
					},
					new Setter
					{
						Property = Button.FontAttributesProperty,
						Value = FontAttributes.Bold,
					},
					new Setter
					{
						Property = Button.BackgroundColorProperty,
						Value = Color.FromHex("e9ffe9"),
					},
				}
			};

			// This adds to the dictionary built in the constructor, so the font size entries are
			// kept alongside ButtonStyle.
			Resources.Add("ButtonStyle", buttonStyle);
		}

		protected override void OnSizeAllocated(double width, double height)
		{
			base.OnSizeAllocated(width, height);
			// A square size counts as landscape, because only a strictly greater height makes it
			// portrait.
			IsPortrait = height > width;

			// Portrait stacks two rows (60/40 stars) in one column with the button below.
			// Landscape puts two columns (60/40 stars) in one row with the button on the right.
			if (IsPortrait)
			{
				gridFinish.ColumnDefinitions[0].Width = new GridLength(100, GridUnitType.Star);
				gridFinish.ColumnDefinitions[1].Width = new GridLength(0, GridUnitType.Absolute);
				gridFinish.RowDefinitions[0].Height = new GridLength(60, GridUnitType.Star);
				gridFinish.RowDefinitions[1].Height = new GridLength(40, GridUnitType.Star);
				Grid.SetColumn(continueBtn, 0);
				Grid.SetRow(continueBtn, 1);
			}
			else
			{
				gridFinish.ColumnDefinitions[0].Width = new GridLength(60, GridUnitType.Star);
				gridFinish.ColumnDefinitions[1].Width = new GridLength(40, GridUnitType.Star);
				gridFinish.RowDefinitions[0].Height = new GridLength(100, GridUnitType.Star);
				gridFinish.RowDefinitions[1].Height = new GridLength(0, GridUnitType.Absolute);
				Grid.SetColumn(continueBtn, 1);
				Grid.SetRow(continueBtn, 0);
			}
		}
	}

}
