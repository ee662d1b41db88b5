/*
 * Collects the extra details a biller requires for a payment, one field at a time, through an
 * on-screen keypad: names, additional info, an alternate lookup value and a sender address. Each
 * time the page appears, InitializeDetails rebuilds the field list from the biller details and the
 * order amount and pads it to nine entries. _activeField picks the field the keypad commands edit,
 * and _maxEnabledField bounds how far Next can advance. Next validates the active field and either
 * reveals the following one or, on the last, fills the order request and opens PlaceOrderPage.
 */
using Acr.UserDialogs;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Input;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace IxvoLor
{
    public partial class BPExtraDetails : ContentPage
	{
        protected enum EditActions { Add, Remove };

        public class ExtraDetail
        {
            public bool         IsEnabled   { get; set; }
            public string       Label       { get; set; }
            public int          MinLength   { get; set; }
            public int          MaxLength   { get; set; }
            public DetailType   DetailId    { get; set; }
            /// <summary>
            /// A single space stands for an empty field. ModifyActiveField drops it on the first
            /// typed character and restores it when the text is cleared, and IsFieldValid trims it,
            /// so it still counts as empty.
            /// </summary>
            public string       InputData   { get; set; }   = " ";
            public bool         IsVisible   { get; set; }
        }

        /// <summary>
        /// The nine types match the most entries InitializeDetails can add: one each for the first
        /// five, and four for the address. Nine is also the padded list length.
        /// </summary>
        public enum DetailType { SenderName, CustomerName, AddInfo1, AddInfo2, AltLookup, Address, City ,State, ZipCode};

        private const int MaxExtraDetailsNumber = 5;

        private ITimer		            _timer;
        /// <summary>
        /// Index into _extraDetails of the field the keypad edits. It only moves forward in
        /// OnNextClicked and is set back to 0 by OnClearClicked.
        /// </summary>
        private int			            _activeField;
        private List<ExtraDetail>      	_extraDetails = new List<ExtraDetail>();

        private readonly BPBillerDetails   _billerDetails;

        /// <summary>
        /// Count of the real, enabled entries, so the last editable index is _maxEnabledField - 1.
        /// </summary>
        private int                        _maxEnabledField;
        private AddOrderRequest            _orderRequest;


        public  List<ExtraDetail>          Details
        {
            get
            {
                return _extraDetails;
            }

            set
            {
                _extraDetails = value;
                OnPropertyChanged("Details");
            }
        }

        public ICommand 		            AddCharCommand    { get; protected set; }
        public ICommand 		            DeleteCharCommand { get; protected set; }

        public int                          TitleSize { set; get; }
        public int                          SubTitleSize { set; get; }


        public BPExtraDetails(BPBillerDetails billerDetails, ITimer timer, AddOrderRequest orderRequest)
        {
            InitializeComponent();

            _timer      = timer;
            _billerDetails= billerDetails;
            _orderRequest = orderRequest;
            CreateStyles();

            TitleSize    = DependencyService.Get<IFontSize>().GetLargeSize();
            SubTitleSize = DependencyService.Get<IFontSize>().GetMediumSize();

            // Each typed character is appended to the active field, and every key press also
            // resets the timer.
            AddCharCommand = new Command<string>((value) =>
                {
                    ModifyActiveField(value, EditActions.Add);
                    _timer.Reset();
                }
            );

            DeleteCharCommand = new Command<string>((value) =>
                {
                    if (value == "CLR")
                    {
                        ModifyActiveField("", EditActions.Remove);
                    }
                    else
                    { 
                        // Appending an empty string returns the text unchanged, and backspace
                        // writes it back one character shorter, e.g. "AB" becomes "A". A field
                        // holding only " " becomes "" and is then restored to " ".
                        var field = ModifyActiveField("", EditActions.Add);
                        if (field.Length > 0)
                            ModifyActiveField(field.Substring(0, field.Length-1), EditActions.Remove);
                    }

                    _timer.Reset();
                }
            );
        }

        /// <summary>
        /// Edits only the entry at _activeField. Add appends value, while Remove replaces the whole
        /// text with value. Both raise Details so the view refreshes, and both return the new text.
        /// </summary>
        protected string ModifyActiveField(string value, EditActions action)
        {
            if(action == EditActions.Add)
            {
                // The placeholder space is dropped only when something is actually typed, so an
                // Add with an empty value leaves " " in place.
                if (_extraDetails[_activeField].InputData == " " && value != "")
                {
                     _extraDetails[_activeField].InputData  = "";
                }

                _extraDetails[_activeField].InputData   += value;
            }
            else
            {
                _extraDetails[_activeField].InputData    = value;
                if (_extraDetails[_activeField].InputData == "")
                {
                      _extraDetails[_activeField].InputData    = " ";
                }
            }
            OnPropertyChanged("Details");
            return _extraDetails[_activeField].InputData;
        }

        /// <summary>
        /// Checks only the active field and stops at the first failing rule. The alert is not
        /// awaited, so false comes back while the alert is still open.
        /// </summary>
        protected bool IsFieldValid()
        {
            var value             = _extraDetails[_activeField].InputData?.Trim() ?? "";

            if(value == "")
            {
                Application.Current.MainPage.DisplayAlert
                (
                    "Attention !",
                    "This field cannot be empty.",
                    "OK"
                );
                return false;
            }

            // A MaxLength of 0 means no upper bound, and when both limits are 0 the length is not
            // checked. For example, MinLength 4 with MaxLength 0 rejects "123" but accepts any
            // longer text.
            if(_extraDetails[_activeField].MinLength != 0 || _extraDetails[_activeField].MaxLength != 0)
            {
                var valueLength = value.Length;

                if(valueLength < _extraDetails[_activeField].MinLength || (_extraDetails[_activeField].MaxLength != 0 && valueLength > _extraDetails[_activeField].MaxLength))
                {
                    Application.Current.MainPage.DisplayAlert
                    (
                        "Attention !",
                        $"The length of this field must be between {_extraDetails[_activeField].MinLength} and {_extraDetails[_activeField].MaxLength} characters.",
                        "OK"
                    );
                    return false;
                }
            }

            if(_extraDetails[_activeField].DetailId == BPExtraDetails.DetailType.SenderName || _extraDetails[_activeField].DetailId == BPExtraDetails.DetailType.CustomerName)
            {
                // Runs of spaces leave empty parts that are dropped, so "Ann   Lee" passes and
                // "Ann" fails.
                var test = value.Trim().Split(' ').Where(x => !string.IsNullOrEmpty(x)).ToArray();
                if(test.Count() < 2)
                {
                    Application.Current.MainPage.DisplayAlert
                    (
                        "Attention !",
                        "You need to specify a first name and last name.",
                        "OK"
                    );
                    return false;
                }
            }

            return true;
        }

        protected void CreateStyles()
        {
            var buttonStyle = new Style(typeof(Button));
            buttonStyle.Setters.Add(new Setter { Property = Button.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetMediumSize() });
            buttonStyle.Setters.Add(new Setter { Property = Button.TextColorProperty, Value = Color.FromHex("#3a3a3a")});
            buttonStyle.Setters.Add(new Setter { Property = Button.BorderColorProperty, Value = Color.FromHex("#d6d6d6") });
            buttonStyle.Setters.Add(new Setter { Property = Button.BorderWidthProperty, Value = 1});
            buttonStyle.Setters.Add(new Setter { Property = Button.BorderRadiusProperty, Value = 2});
            buttonStyle.Setters.Add(new Setter { Property = Button.FontAttributesProperty, Value = FontAttributes.Bold});
            buttonStyle.Setters.Add(new Setter { Property = Button.BackgroundColorProperty, Value = Color.FromHex("e9ffe9") });

            // The new dictionary replaces whatever the page's Resources held, leaving only this
            // style under "ButtonStyle".
            Resources = new ResourceDictionary();
            Resources.Add("ButtonStyle", buttonStyle);
        }

		/// <summary>
		/// Adds required fields in display order and counts each one in _maxEnabledField.
		/// _activeField is not reset here.
		/// </summary>
		private void InitializeDetails()
		{
            
            _extraDetails.Clear();

            _maxEnabledField = 0;


            // The sender name is asked for only when the order amount reaches the biller's
            // threshold, inclusive.
            if (_billerDetails.SenderNameRequired && _orderRequest.Amount >= _billerDetails.SenderNameAmountRequired)
            {
                _extraDetails.Add(new ExtraDetail{IsEnabled = true, DetailId = DetailType.SenderName,   Label = "Sender Name (First and Last Name)"});
                _maxEnabledField++;
            }

            if (_billerDetails.CustomerNameRequired)
            {
                _extraDetails.Add(new ExtraDetail{IsEnabled = true, DetailId = DetailType.CustomerName, Label = "Name on Bill (First and Last Name)"});
                _maxEnabledField++;
            }

            if (_billerDetails.AddInfoLabel1Required)
            {
                _extraDetails.Add(new ExtraDetail{IsEnabled = true, DetailId = DetailType.AddInfo1,     Label = _billerDetails.AddInfoLabel1});
                _maxEnabledField++;
            }

			if (_billerDetails.AddInfoLabel2Required)
            {
                _extraDetails.Add(new ExtraDetail{IsEnabled = true, DetailId = DetailType.AddInfo2,     Label = _billerDetails.AddInfoLabel2});
                _maxEnabledField++;
            }

            if (_billerDetails.AltLookUpRequired)
            {
                try
                {
                    // If either length fails to parse, the field is added without limits.
                    _extraDetails.Add(new ExtraDetail{IsEnabled = true, DetailId = DetailType.AltLookup, Label = _billerDetails.AltLookUpLabel, MinLength = int.Parse(_billerDetails.AltLookUpMinLength ?? "0"), MaxLength = int.Parse(_billerDetails.AltLookUpMaxLength ?? "0")});
                    _maxEnabledField++;
                }
                catch(Exception)
                {
                        // int.Parse throws while the first initializer is still being built,
                        // before Add runs. This fallback therefore never creates a second
                        // AltLookup entry or a double count.
                        _extraDetails.Add(new ExtraDetail{IsEnabled = true, DetailId = DetailType.AltLookup, Label = _billerDetails.AltLookUpLabel});
                        _maxEnabledField++;
                }
            }

            // Always After all types capture...

            if (_billerDetails.SenderAddressRequired)
            {
                _extraDetails.Add(new ExtraDetail{IsEnabled = true, DetailId = DetailType.Address, Label = "Sender Address"});
                _extraDetails.Add(new ExtraDetail{IsEnabled = true, DetailId = DetailType.City,    Label = "Sender City"});
                _extraDetails.Add(new ExtraDetail{IsEnabled = true, DetailId = DetailType.State,   Label = "Sender State"});
                _extraDetails.Add(new ExtraDetail{IsEnabled = true, DetailId = DetailType.ZipCode, Label = "Sender Zip Code"});
                _maxEnabledField += 4;
            }

            // With nothing to collect, the page is replaced at once, but the rest of the method
            // still runs and pads the list.
            if(_extraDetails.Count == 0)
            {
                Application.Current.MainPage = new PlaceOrderPage(_billerDetails, _orderRequest);
            }

            // At most nine real entries can exist, so padding leaves exactly nine.
            while(_extraDetails.Count < 9)
            {
                _extraDetails.Add(new ExtraDetail{IsEnabled = false, IsVisible = false});
            }

            // Only the active field is shown at first, and OnNextClicked reveals the rest one by
            // one.
            _extraDetails[_activeField].IsVisible  = true;
            buttonNext.Text        = "Next";

           
            OnPropertyChanged("Details");


        }

        /// <summary>
        /// Rejoins the words with single spaces, and with exactly three words drops the middle one,
        /// e.g. "Ann B Lee" becomes "Ann Lee". Four or more words are all kept, and null or empty
        /// input is returned as is.
        /// </summary>
        private string AdjustNames(string name)
        { 
            if(string.IsNullOrEmpty(name))
            {
                return name;
            }

            var test = name.Trim().Split(' ').Where(x => !string.IsNullOrEmpty(x)).ToArray();
            if (test.Count() == 2)
            {
                return test[0] + " " + test[1];
            }
            else if (test.Count() == 3)
            {
                return test[0] + " " + test[2];
            }

            return string.Join(" ", test);
        }

        protected void OnNextClicked(object sender, EventArgs args)
        { 
            if(! IsFieldValid())
            {
                return;
            }

            // On the last enabled field, the values are looked up by detail type and copied into
            // the order request before PlaceOrderPage replaces this page.
            if(_activeField == _maxEnabledField -1)
            { 
                _orderRequest.AddInfo1          = _extraDetails.FirstOrDefault(x => x.DetailId == DetailType.AddInfo1   )?.InputData;
                _orderRequest.AddInfo2          = _extraDetails.FirstOrDefault(x => x.DetailId == DetailType.AddInfo2   )?.InputData;
                _orderRequest.AltAccountNumber  = _extraDetails.FirstOrDefault(x => x.DetailId == DetailType.AltLookup  )?.InputData;

                _orderRequest.CustomerName      = _extraDetails.FirstOrDefault(x => x.DetailId == DetailType.CustomerName)?.InputData;
                _orderRequest.SenderName        = _extraDetails.FirstOrDefault(x => x.DetailId == DetailType.SenderName  )?.InputData;

                _orderRequest.SenderAddress     = FullSenderAddress();

                // The names are normalized after copying, so the request stores the AdjustNames
                // form.
                _orderRequest.CustomerName      = AdjustNames(_orderRequest.CustomerName);
                _orderRequest.SenderName        = AdjustNames(_orderRequest.SenderName);

                Application.Current.MainPage    = new PlaceOrderPage(_billerDetails, _orderRequest);
            }

            // Advances one field but never past the last enabled index, and earlier fields stay
            // visible. With three fields, clicks move 0, 1, 2; at 2 the button reads "Pay Bill"
            // and the next click submits.
            _activeField = Math.Min(_activeField + 1, _maxEnabledField-1);

            if (_extraDetails[_activeField].IsEnabled)
            { 
                _extraDetails[_activeField].IsVisible = true;
            }

            if (_activeField == _maxEnabledField -1)
            { 
                buttonNext.Text      = "Pay Bill";
            }

            OnPropertyChanged("Details");
        }

        /// <summary>
        /// Produces "A , B , C , D". When no address was collected, the parts are null and print as
        /// empty text between the separators.
        /// </summary>
        string FullSenderAddress()
        {
           string address = _extraDetails.FirstOrDefault(x => x.DetailId == DetailType.Address)?.InputData;
           string city    = _extraDetails.FirstOrDefault(x => x.DetailId == DetailType.City)?.InputData;
           string state   = _extraDetails.FirstOrDefault(x => x.DetailId == DetailType.State)?.InputData;
           string zipCode = _extraDetails.FirstOrDefault(x => x.DetailId == DetailType.ZipCode)?.InputData;

           return $"{address} , {city} , {state} , {zipCode}";

        }

        protected void OnClearClicked(object sender, EventArgs args)
        { 
            // Set to 0 before InitializeDetails, which marks the entry at _activeField visible.
            // All typed input is discarded along with the rebuilt list.
            _activeField     = 0;
            InitializeDetails();

            OnPropertyChanged("Details");
        }


        protected override void OnAppearing()
        {
            base.OnAppearing();
            // The list is rebuilt on every appearance before the binding context is set.
            InitializeDetails();
            BindingContext = this;
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);
            // A square area counts as landscape.
            var isPortrait = height > width;

            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();

            // In portrait the keypad takes the bottom row of a 70/30 split. In landscape it takes
            // the right column of a 60/40 split.
            if (isPortrait)
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(70, GridUnitType.Star)});
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(30, GridUnitType.Star)});
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });

                keyboard.Orientation = Orientation.Portrait;
                Grid.SetColumn(keyboard, 0);
                Grid.SetRow(keyboard,    1);

            }
            else
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(60,  GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(40, GridUnitType.Star) });

                keyboard.Orientation = Orientation.Lanscape;
                Grid.SetColumn(keyboard, 1);
                Grid.SetRow(keyboard,    0);
            }
            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }
	}
}
