/*
 * Lets a user add cashiers in two steps with an on-screen keyboard and remove saved cashiers from
 * a list. CashierData holds the typed number at index 0 and the name at index 1, and _activeField
 * picks which of them the keyboard commands edit. OnNextClicked checks the number against the
 * database and moves to the name step through ModifyPageDetails(false). The second press saves the
 * cashier, resets to the number step and rebuilds the list with InitializeCashierData. Each row
 * built by CreateGrid carries its own remove button, and OnSizeAllocated moves the keyboard below
 * or beside the content by orientation.
 */
using System.Collections.Generic;
using Xamarin.Forms;
using System;
using System.Linq;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
	public partial class CashiersPage : ContentPage
	{
		/// <summary>
		/// Index into CashierData that the keyboard commands edit: 0 on the number step, 1 on the
		/// name step.
		/// </summary>
		private int _activeField;
		private bool _isNameVisible;
        private Database _database;
        /// <summary>
        /// Column titles built once in the constructor and added back on each list rebuild, but
        /// only when at least one cashier exists.
        /// </summary>
        private View _headerView;
        /// <summary>
        /// Always two entries, number at index 0 and name at index 1. Items are replaced in place,
        /// so every change is announced with OnPropertyChanged("CashierData") rather than by the
        /// list itself.
        /// </summary>
        public List<string> CashierData { get; set; }

        /// <summary>
        /// Raises a change notification on each set so bound views can show or hide the name entry.
        /// </summary>
        public bool IsNameVisible
        {
            get { return _isNameVisible; }
            set
            {
                _isNameVisible = value;
                OnPropertyChanged("IsNameVisible");
            }
        }

        public System.Windows.Input.ICommand AddCharCommand { get; protected set; }
		public System.Windows.Input.ICommand DeleteCharCommand { get; protected set; }

        /// <summary>
        /// Starts on the number step, with the list of the cashiers already saved.
        /// </summary>
        public CashiersPage(Database database)
        {
            // Creates the XAML controls (keyboard, buttonNext, stackCashiers) that the rest of the
            // constructor uses.
            InitializeComponent();

            _database = database;
            // Both entries must exist before CreateKeyboardCommands and ModifyPageDetails run,
            // since both index [0] and [1].
            CashierData = new List<string> { "", "" };
            // Styles go into Resources here, before the header labels and the list rows look them
            // up by key.
            CreateStyles();
            CreateKeyboardCommands();

            // The titles line up with the number and name columns of the rows CreateGrid builds.
            Grid header = new Grid
            {
                Padding = new Thickness(5),
                ColumnDefinitions =
                {
                    new ColumnDefinition { Width = new GridLength(2, GridUnitType.Star) },
                    new ColumnDefinition { Width = new GridLength(8, GridUnitType.Star) }
                }
            };
            header.Children.Add(new Label { Text = "Number", Style = (Style)Resources["LabelTitleStyle"] }, 0, 0);
            header.Children.Add(new Label { Text = "Name", Style = (Style)Resources["LabelTitleStyle"] }, 1, 0);
            _headerView = header;

            // Puts the page on the number step with both fields empty.
            ModifyPageDetails(true);
            InitializeCashierData();

            // Set after the fields and commands exist, so bindings read their final values.
            BindingContext = this;
            App.Initializer.MainNavigation.PushTimeout(this);
        }

        /// <summary>
        /// With initialize true, switches to the number step: numeric keyboard, name hidden, both
        /// fields cleared. With false, switches to the name step: alpha keyboard, name shown. The
        /// number typed on the first step is kept, and OnNextClicked saves it later.
        /// </summary>
        private void ModifyPageDetails(bool initialize)
        {
            if (initialize)
            {
                _activeField = 0;
                IsNameVisible = false;
                buttonNext.Text = " Next ";
                keyboard.ActualFace = KeyboardFace.Numeric;
                CashierData[0] = "";
                CashierData[1] = "";
                OnPropertyChanged("CashierData");
            }
            else
            {
                _activeField = 1;
                IsNameVisible = true;

                buttonNext.Text = " Add Cashier ";
                keyboard.ActualFace = KeyboardFace.Alpha;
            }    
        }

        /// <summary>
        /// Rebuilds the list from the database. It clears every row, adds the header only when
        /// there is at least one cashier, then adds one CreateGrid row per cashier. Clear detaches
        /// the reused header before it is added again.
        /// </summary>
        private void InitializeCashierData()
        {
            var cashiers = _database.GetAllCahiers().ToList();
            stackCashiers.Children.Clear();
            if (cashiers.Count > 0)
            {
                stackCashiers.Children.Add(_headerView);
            }
            foreach (Cashier cashier in cashiers)
            {
                stackCashiers.Children.Add(CreateGrid(cashier.Name, cashier.Number));
            }
        }

        /// <summary>
        /// Builds the two keyboard commands. Both edit only CashierData[_activeField] and then
        /// announce the change.
        /// </summary>
        private void CreateKeyboardCommands()
		{
			AddCharCommand = new Command<string>((value) =>
			{
                // Caps the number at four characters. With "123" typed, "4" gives "1234" and any
                // further key is ignored, which matches the 0 to 9999 check in OnNextClicked.
                if (_activeField == 0 && CashierData[_activeField].Length == 4)
                {
                    return;
                }
                // Removes the placeholder space that backspace leaves on an empty field, so the
                // new character replaces it.
                if (CashierData[_activeField] == " ")
                {
                    CashierData[_activeField] = "";
                }
                CashierData[_activeField] += value;
                // Trimming the number field drops any space key press, so the number never holds
                // spaces. In the name field only a lone " " is trimmed, so a space typed into an
                // empty name is dropped. Spaces inside a
                // name are kept.
                if(_activeField == 0 || CashierData[_activeField] == " ")
                {
                    CashierData[_activeField] = CashierData[_activeField].Trim();
                }

                OnPropertyChanged("CashierData");
			});
			DeleteCharCommand = new Command<string>((value) =>
			{
                // CLR abandons the whole entry and returns to the number step with both fields
                // cleared, even from the name step.
                if (value == "CLR")
                {
                    ModifyPageDetails(true);
                }
                else if (CashierData[_activeField].Length > 0)
                {
                    // Drops the last character, so "1234" becomes "123".
                    CashierData[_activeField] = CashierData[_activeField].Substring(0, CashierData[_activeField].Length - 1);
                }
                else if (CashierData[_activeField].Length == 0)
                {
                    // Backspace on an empty field stores a single space. The next key press
                    // removes it again before appending.
                    CashierData[_activeField] = " ";
                }

                OnPropertyChanged("CashierData");
			});
		}

		/// <summary>
		/// Builds the four named styles; font sizes come from the platform IFontSize service.
		/// Remove buttons use the small size and sit right-aligned and vertically centred in their
		/// cell.
		/// </summary>
		protected void CreateStyles()
		{
            Style buttonStyle = new Style(typeof(Button))
            {
                Setters = {
                    new Setter{ Property = Button.FontSizeProperty, Value= DependencyService.Get<IFontSize>().GetMediumSize()},
					new Setter{ Property = Button.TextColorProperty, Value=Color.Black},
					new Setter{ Property = Button.BorderColorProperty, Value=Color.FromHex("#d7d7d7")},
					new Setter{ Property = BackgroundColorProperty, Value=Color.Transparent},
					new Setter{ Property = Button.BorderWidthProperty, Value=1},
					new Setter{ Property = Button.BorderRadiusProperty, Value=1}
                }
            };

            Style titleLabelStyle = new Style(typeof(Label))
            {
                Setters =
                {
                    new Setter { Property = Label.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetPlusSize() },
                    new Setter { Property = Label.TextColorProperty, Value = Color.Black },
                    new Setter { Property = BackgroundColorProperty, Value = Color.Transparent},
                    new Setter { Property = View.VerticalOptionsProperty, Value = LayoutOptions.Center },
                    new Setter { Property = View.HorizontalOptionsProperty, Value = LayoutOptions.Start }
                }
            };

            Style labelSTyle = new Style(typeof(Label))
            {
                Setters =
                {
                    new Setter { Property = Label.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetMediumSize() },
                    new Setter { Property = Label.TextColorProperty, Value = Color.Black },
                    new Setter { Property = BackgroundColorProperty, Value = Color.Transparent},
                    new Setter { Property = View.VerticalOptionsProperty, Value = LayoutOptions.Center },
                    new Setter { Property = View.HorizontalOptionsProperty, Value = LayoutOptions.Start }
                }
            };

            Style buttonDeleteStyle = new Style(typeof(Button))
            {
                Setters = {
                    new Setter{ Property = Button.FontSizeProperty, Value= DependencyService.Get<IFontSize>().GetSmallSize()},
                    new Setter{ Property = Button.TextColorProperty, Value= Color.Black},
                    new Setter{ Property = Button.BorderColorProperty, Value=Color.FromHex("#d7d7d7")},
                    new Setter{ Property = BackgroundColorProperty, Value=Color.Transparent},
                    new Setter{ Property = Button.BorderWidthProperty, Value=1},
                    new Setter{ Property = Button.BorderRadiusProperty, Value=1},
                    new Setter{ Property = View.VerticalOptionsProperty,  Value=LayoutOptions.Center},
                    new Setter{ Property = View.HorizontalOptionsProperty, Value=LayoutOptions.End}
                }

            };
            // Replaces the page's dictionary, so these four keys are what the later lookups by key
            // find.
            Resources = new ResourceDictionary();
            Resources.Add("ButtonStyle", buttonStyle);
            Resources.Add("ButtonDeleteStyle", buttonDeleteStyle);
            Resources.Add("LabelTitleStyle", titleLabelStyle);
            Resources.Add("LabelStyle", labelSTyle);

        }

        /// <summary>
        /// Builds one list row with number, name and a remove button in 2:5:3 star columns. The
        /// number column takes 2 of 10 units, the same share as the header's 2:8 split, so the
        /// numbers line up under their title.
        /// </summary>
        private Grid CreateGrid(string cashierName, string cashierNumber)
        {
            Button removeButton = new Button { Text = "Remove" };
            removeButton.Style = (Style)Resources["ButtonDeleteStyle"];

            // The handler captures this row's number. After a confirmed removal the whole list is
            // rebuilt, which also drops the header once the last cashier is gone.
            removeButton.Clicked += async (sender, e) =>
            {
                var result = await DisplayAlert("Question", "Do you want to remove this cashier ?", "Yes", "No");

                if (result)
                {
                    _database.DeleteCashier(cashierNumber);
                    InitializeCashierData();
                }
            };
            Grid grid = new Grid
            {
                VerticalOptions = LayoutOptions.FillAndExpand,
                RowDefinitions =
                {
                    new RowDefinition
                    {
                        Height = new GridLength(1, GridUnitType.Star),
                    }
                },
                ColumnDefinitions =
                {
                    new ColumnDefinition
                    {
                        Width = new GridLength(2, GridUnitType.Star),
                    },
                    new ColumnDefinition
                    {
                        Width = new GridLength(5, GridUnitType.Star),
                    },
                    new ColumnDefinition
                    {
                        Width = new GridLength(3, GridUnitType.Star),
                    }
                },
                Padding = new Thickness(5),

            };
            grid.Children.Add(new Label()
            {
                Text = cashierNumber,
                Style = (Style)Resources["LabelStyle"]
            }, 0, 0);
            grid.Children.Add(new Label()
            {
                Text = cashierName,
                Style = (Style)Resources["LabelStyle"]
            }, 1, 0);
            grid.Children.Add(removeButton, 2, 0);

            return grid;
        }

        /// <summary>
        /// On the number step a press validates the number and advances; on the name step it saves
        /// the cashier and starts over.
        /// </summary>
        protected void OnNextClicked(object sender, EventArgs args)
        {
            if (_activeField == 0)
            {
                // Rejects an empty number and the lone space that backspace leaves. The length
                // test repeats the four-character cap of AddCharCommand.
                if (string.IsNullOrWhiteSpace(CashierData[0]) || CashierData[0].Length > 4)
                {
                    // The alert is not awaited, so the method returns at once and the page stays
                    // on the number step.
                    DisplayAlert("Attention !", "The cashier number MUST be a number between 0 and 9999.", "OK");
                    return;
                }
                // Numbers must be unique: an existing cashier with the same number stops the flow
                // before the name step.
                Cashier cashier = _database.GetCashier(CashierData[0]);
                if (cashier != null)
                {
                    DisplayAlert("Attention !", "This cashier number already exists.", "OK");
                    return;
                }
                ModifyPageDetails(false);
            }
            else
            {
                // The number was checked on the first press; the name is taken as typed.
                Cashier createdCashier = new Cashier
                {
                    Name = CashierData[1],
                    Number = CashierData[0]
                };
                _database.SaveCashier(createdCashier);
                // Resets first, then rebuilds, so the new cashier appears in the list and the page
                // is ready for the next number.
                ModifyPageDetails(true);
                InitializeCashierData();
            }
        }

        /// <summary>
        /// Rebuilds the outer grid on each size change. In portrait the keyboard takes the lower
        /// 30% row; in landscape it takes the right 40% column. The inner grid's two rows are
        /// resized to match.
        /// </summary>
        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            bool portrait = (height > width);

            // Cleared first because this runs on every size change; adding without clearing would
            // stack extra rows and columns.
            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();

            if (portrait)
            {
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });

                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(70, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(30, GridUnitType.Star) });
                gridInsideFrame.RowDefinitions[0].Height = new GridLength(30, GridUnitType.Star);
                gridInsideFrame.RowDefinitions[1].Height = new GridLength(70, GridUnitType.Star);

                Grid.SetColumn(keyboard, 0);
                Grid.SetRow(keyboard, 1);
                keyboard.Orientation = Orientation.Portrait;
            }
            else
            {
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(60, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(40, GridUnitType.Star) });


                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });
                gridInsideFrame.RowDefinitions[0].Height = new GridLength(40, GridUnitType.Star);
                gridInsideFrame.RowDefinitions[1].Height = new GridLength(60, GridUnitType.Star);

                Grid.SetColumn(keyboard, 1);
                Grid.SetRow(keyboard, 0);
                keyboard.Orientation = Orientation.Lanscape;
            }
            RotationHelper.FixToolBar(portrait, rootLayout);
        }
    }
}
