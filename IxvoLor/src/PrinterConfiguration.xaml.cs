/*
 * Lets the user pick a printer and remembers the choice across sessions. The constructor builds
 * font-size resources and label styles from the platform IFontSize service and shows the
 * selected-device panel if a device was saved earlier. When the page appears, it starts a scan for
 * the saved device's connection type, or Bluetooth if none is saved. StartScanning raises
 * IsScanning, waits, then publishes AvaiablePrinters. Tapping an entry assigns SelectedDevice,
 * which writes the device as JSON to preferences; GetSelectedPrinterDevice reads it back the first
 * time the property is read. OnSizeAllocated rebuilds the main grid for portrait or landscape.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using Xamarin.Forms;

namespace IxvoLor
{
	public partial class PrinterConfiguration : ContentPage
	{
        /// <summary>
        /// Writing this field directly raises no change notification, so bound views only update
        /// when IsScanning is set instead.
        /// </summary>
        public bool _scanning;
        /// <summary>
        /// Cache for SelectedDevice; null means either not loaded yet or nothing saved, so while it
        /// stays null every read goes back to preferences.
        /// </summary>
        PrinterDevice _selectedDevice;

        public bool IsScanning
        {
            get { return _scanning; }
            set
            {
                _scanning = value;
                // Notifies bound views, such as the loading indicator, that the scanning state
                // changed.
                OnPropertyChanged("IsScanning");
            }
        }

        public PrinterDevice SelectedDevice
        {
            get
            {
                // Lazy load: the first read pulls the saved device from preferences; if none is
                // saved the cache stays null and the next read tries again.
                if (_selectedDevice == null)
                {
                    _selectedDevice = GetSelectedPrinterDevice();
                }
                return _selectedDevice;
            }
            set
            {
                _selectedDevice = value;
                // Every assignment is persisted, including null, which clears the stored choice.
                SaveSelectedDevice(_selectedDevice);
                OnPropertyChanged("SelectedDevice");
            }
        }

        /// <summary>
        /// Auto-property with no notification of its own, so StartScanning raises the change
        /// manually after replacing the list.
        /// </summary>
        public IEnumerable<PrinterDevice> AvaiablePrinters { get; set; }

		public PrinterConfiguration ()
		{
			InitializeComponent ();

            // Assigning Resources below replaces the page's whole dictionary, including anything
            // InitializeComponent placed there, so every style the page needs must be added here.
            var dicts = new ResourceDictionary();
            dicts.Add("MediumFontSize", DependencyService.Get<IFontSize>().GetMediumSize());
            dicts.Add("SmallFontSize", DependencyService.Get<IFontSize>().GetSmallSize());
            dicts.Add("LargeFontSize", DependencyService.Get<IFontSize>().GetLargeSize());
            dicts.Add("PlusFontSize", DependencyService.Get<IFontSize>().GetPlusSize());
            var label_labelFieldStyle = new Style(typeof(Label))
            {
                Setters = {
                    new Setter { Property = Label.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetMediumSize() },
                    new Setter { Property = Label.TextColorProperty, Value = Color.Black },
                    new Setter { Property = Label.HorizontalOptionsProperty, Value = LayoutOptions.Start },
                    new Setter { Property = Label.VerticalOptionsProperty, Value =  LayoutOptions.Center },
                }
            };
            dicts.Add("labelFieldStyle", label_labelFieldStyle);

            var label_selectedFieldStyle = new Style(typeof(Label))
            {
                Setters = {
                    new Setter { Property = Label.FontSizeProperty, Value = DependencyService.Get<IFontSize>().GetPlusSize() },
                    new Setter { Property = Label.TextColorProperty, Value = Color.Black },
                    new Setter { Property = Label.HorizontalOptionsProperty, Value = LayoutOptions.Start },
                    new Setter { Property = Label.VerticalOptionsProperty, Value =  LayoutOptions.Center },
                }
            };
            dicts.Add("selectedFieldStyle", label_selectedFieldStyle);
            Resources = dicts;

            // Reading SelectedDevice here performs the first preferences load.
            if (SelectedDevice != null)
            {
                selectedLayout.IsVisible = true;
            }

            // The page is its own binding source, so IsScanning, SelectedDevice and
            // AvaiablePrinters bind directly to these properties.
            BindingContext = this;

            App.Initializer.MainNavigation.PushTimeout(this);
		}

        protected override async void OnAppearing()
        {
            base.OnAppearing();
            // A saved Wifi device starts a Wifi scan; with nothing saved the scan defaults to
            // Bluetooth.
            await StartScanning(SelectedDevice?.ConnectionType ?? PrinterConnectionType.Bluetooth);
        }

        public async Task StartScanning(PrinterConnectionType type)
        {
            IsScanning = true;
            // The label is set before the delay so the loading text names the connection type
            // being scanned.
            switch (type)
            {
                case PrinterConnectionType.Bluetooth:
                    labelLoading.Text = "Scanning Bluetooth printers ...";
                    break;
                case PrinterConnectionType.Wifi:
                    labelLoading.Text = "Scanning Wifi printers ...";
                    break;
                default:
                    labelLoading.Text = "Scanning Unknown printers ...";
                    break;
            }
            // After 3000 ms the whole list is replaced; both entries take the requested connection
            // type.
            await Task.Delay(3 * 1000);

            this.AvaiablePrinters = new List<PrinterDevice>()
            {
                new PrinterDevice(){
                    Address = "192.168.20.1",
                    ConnectionType = type,
                    Name = "SII MP-B20 1"
                },
                new PrinterDevice(){
                    Address = "192.168.20.2",
                    ConnectionType = type,
                    Name = "SII MP-B20 2"
                },
            };
            // Needed because the auto-property does not notify bound views itself.
            OnPropertyChanged("AvaiablePrinters");

            // Cleared only after the new list is published, so the loading state covers the whole
            // scan.
            IsScanning = false;
        }

        public void SaveSelectedDevice (PrinterDevice device)
        {
            // A null device stores null under the key, which clears the saved printer.
            if (device == null)
            {
                App.Initializer.Preferences.Put(Preference.SelectedPrinterDevice, null);
            } else
            {
                string selectedDevice = Newtonsoft.Json.JsonConvert.SerializeObject(device);
                App.Initializer.Preferences.Put(Preference.SelectedPrinterDevice, selectedDevice);
            }
        }

        public PrinterDevice GetSelectedPrinterDevice ()
        {
            // A missing key reads as an empty string; the method returns null whenever nothing can
            // be deserialized, because any parse exception is swallowed.
            string getSelectedDevice = App.Initializer.Preferences.Get (Preference.SelectedPrinterDevice, "");
            PrinterDevice result = null;
            try
            {
                result = Newtonsoft.Json.JsonConvert.DeserializeObject<PrinterDevice> (getSelectedDevice);
            } catch (Exception ex)
            {
            }
            return result;
        }

        public void OnItemSelected (object sender, SelectedItemChangedEventArgs args)
        {
            if (sender == null) {
                return;
            }

            // Clearing SelectedItem below raises this event again with no selection; this check
            // makes that second call do nothing.
            if (printersList.SelectedItem != null)
            {
                SelectedDevice = (PrinterDevice)(printersList.SelectedItem);
                selectedLayout.IsVisible = true;
                // Removes the highlight so the same printer can be tapped again later.
                printersList.SelectedItem = null;
            }
        }

        async void OnScanBluetooth(object sender, EventArgs e)
        {
            await StartScanning(PrinterConnectionType.Bluetooth);
        }

        async void OnScanWifi(object sender, EventArgs e)
        {
            await StartScanning(PrinterConnectionType.Wifi);
        }

        void OnPrintTest(object sender, EventArgs e)
        {
        }

        protected override void OnSizeAllocated(double width, double height)
        {
            base.OnSizeAllocated(width, height);

            // Equal width and height count as landscape; for example, 400 by 800 is portrait.
            var isPortrait = height > width;

            // OnSizeAllocated runs repeatedly, so the definitions are cleared first; without this,
            // rows and columns would pile up on every resize.
            gridMainFrame.ColumnDefinitions.Clear();
            gridMainFrame.RowDefinitions.Clear();

            if (isPortrait)
            {
                // Portrait splits the height 70/30 and puts the print-test panel in the lower row.
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(70, GridUnitType.Star) });
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(30, GridUnitType.Star) });

                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(100, GridUnitType.Star) });

                Grid.SetColumn(printTestGrid, 0);
                Grid.SetRow(printTestGrid, 1);
            } else
            {
                gridMainFrame.RowDefinitions.Add(new RowDefinition { Height = new GridLength(100, GridUnitType.Star) });

                // Landscape splits the width 60/40 and moves the print-test panel into the right
                // column of the single row.
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(60, GridUnitType.Star) });
                gridMainFrame.ColumnDefinitions.Add(new ColumnDefinition { Width = new GridLength(40, GridUnitType.Star) });

                Grid.SetColumn(printTestGrid, 1);
                Grid.SetRow(printTestGrid, 0);
            }

            RotationHelper.FixToolBar(isPortrait, rootLayout);
        }
	}
}
