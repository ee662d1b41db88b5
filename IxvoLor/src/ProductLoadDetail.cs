using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Windows.Input;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// The product being sold and what the clerk entered for it: the account (a phone number, or
    /// a mail account for codes "51"/"54"), the account PIN (code "57") and the amount. It is the
    /// binding source of the purchase page and its keyboards, which type into the active field.
    /// </summary>
    public class ProductLoadDetail : INotifyPropertyChanged
    {
        public enum FieldName
        {
            Account,
            AccountPin
        }

        string _phone = string.Empty;
        string _accountPin = string.Empty;
        FieldName _activeField = FieldName.Account;
        decimal _selectedAmount;

        public event PropertyChangedEventHandler PropertyChanged;

        public Product Product { get; private set; }

        /// <summary>
        /// The amounts offered, from the product's "|"-joined list ("10|20", "$5.00|$10.00").
        /// </summary>
        public List<decimal> Denominations { get; private set; }

        /// <summary>
        /// Called with the field the clerk is done with; returning false keeps it unaccepted (the
        /// page shows why). Without a handler any non-blank field is accepted.
        /// </summary>
        public Func<ProductLoadDetail, FieldName, bool> IsFieldValidHandler { get; set; }

        public ICommand AddCharCommand { get; private set; }
        public ICommand DeleteCharCommand { get; private set; }
        public ICommand SelectFieldCommand { get; private set; }
        public ICommand SelectDenominationCommand { get; private set; }

        /// <summary>
        /// The account starts as the one already known: the phone of a plans inquiry, else empty.
        /// </summary>
        public ProductLoadDetail(Product product)
        {
            Product = product;
            _phone = App.Initializer.PlansPhone ?? string.Empty;
            Denominations = (product.DenominationsList ?? string.Empty)
                .Split(new[] { '|' }, StringSplitOptions.RemoveEmptyEntries)
                .Select(d => decimal.Parse(d.Replace("$", "").Trim(), NumberStyles.Number, CultureInfo.InvariantCulture))
                .ToList();

            AddCharCommand = new Command<string>(AddChar);
            DeleteCharCommand = new Command<string>(DeleteChar);
            SelectFieldCommand = new Command<string>(field => SelectField((FieldName)Enum.Parse(typeof(FieldName), field)));
            SelectDenominationCommand = new Command<object>(SelectDenomination);
        }

        public string Phone
        {
            get { return _phone; }
        }

        public string AccountPin
        {
            get { return _accountPin; }
        }

        public FieldName ActiveField
        {
            get { return _activeField; }
        }

        public decimal SelectedAmount
        {
            get { return _selectedAmount; }
        }

        bool IsEmailReload
        {
            get { return Product.ExtraDetails == ExtraDetail.Nauta || Product.ExtraDetails == ExtraDetail.CuballamaNauta; }
        }

        /// <summary>
        /// Shown (and put in front of the number) for phone products that have a dial code.
        /// </summary>
        public bool CountryCodeVisible
        {
            get { return !IsEmailReload && !string.IsNullOrEmpty(Product.DialCode); }
        }

        /// <summary>
        /// The account as sent: the dial code and the number, or the mail account as typed; empty
        /// with no number.
        /// </summary>
        public string FullPhone
        {
            get { return CountryCodeVisible && _phone.Length > 0 ? Product.DialCode + _phone : _phone; }
        }

        public bool PinRequired
        {
            get { return Product.ExtraDetails == ExtraDetail.AccountPinRequired; }
        }

        /// <summary>
        /// True when every field the product asks for is filled in and accepted: the account when
        /// it asks a phone number, the PIN for code "57". Fields are checked in that order and
        /// the check stops at the first one missing.
        /// </summary>
        public bool MainStepsSet
        {
            get
            {
                return (!Product.AskPhoneNumber || IsFieldValid(FieldName.Account))
                    && (!PinRequired || IsFieldValid(FieldName.AccountPin));
            }
        }

        bool IsFieldValid(FieldName field)
        {
            var value = field == FieldName.Account ? _phone : _accountPin;
            if (string.IsNullOrWhiteSpace(value))
            {
                return false;
            }

            return IsFieldValidHandler == null || IsFieldValidHandler(this, field);
        }

        void AddChar(string value)
        {
            if (_activeField == FieldName.Account)
            {
                _phone += value;
            }
            else
            {
                _accountPin += value;
            }

            OnFieldChanged();
        }

        /// <summary>
        /// "CLR" empties the active field; anything else removes its last character.
        /// </summary>
        void DeleteChar(string value)
        {
            var text = _activeField == FieldName.Account ? _phone : _accountPin;
            text = value == "CLR" || text.Length == 0 ? string.Empty : text.Substring(0, text.Length - 1);

            if (_activeField == FieldName.Account)
            {
                _phone = text;
            }
            else
            {
                _accountPin = text;
            }

            OnFieldChanged();
        }

        /// <summary>
        /// Moving from a filled field to another one asks the page whether it is valid; when it
        /// is not the keyboard stays on it. The PIN field exists only for code "57".
        /// </summary>
        void SelectField(FieldName field)
        {
            if (field == _activeField || (field == FieldName.AccountPin && !PinRequired))
            {
                return;
            }

            var current = _activeField == FieldName.Account ? _phone : _accountPin;
            if (!string.IsNullOrWhiteSpace(current) && IsFieldValidHandler != null && !IsFieldValidHandler(this, _activeField))
            {
                return;
            }

            _activeField = field;
            OnPropertyChanged(nameof(ActiveField));
        }

        /// <summary>
        /// Takes one of the offered amounts (a decimal or its text); any other value leaves the
        /// selection as it was.
        /// </summary>
        void SelectDenomination(object value)
        {
            decimal amount;
            if (value is decimal)
            {
                amount = (decimal)value;
            }
            else if (!decimal.TryParse(Convert.ToString(value, CultureInfo.InvariantCulture)?.Replace("$", ""), NumberStyles.Number, CultureInfo.InvariantCulture, out amount))
            {
                return;
            }

            if (!Denominations.Contains(amount))
            {
                return;
            }

            _selectedAmount = amount;
            OnPropertyChanged(nameof(SelectedAmount));

            // The PIN is typed after the amount: the keyboard moves on to it once the account
            // is accepted.
            if (PinRequired && _activeField == FieldName.Account)
            {
                SelectField(FieldName.AccountPin);
            }
        }

        void OnFieldChanged()
        {
            OnPropertyChanged(_activeField == FieldName.Account ? nameof(Phone) : nameof(AccountPin));
            OnPropertyChanged(nameof(FullPhone));
        }

        void OnPropertyChanged(string propertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}
