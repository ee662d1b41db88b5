using System;
using System.Globalization;
using Xamarin.Forms;

namespace IxvoLor
{
    /// <summary>
    /// Shows a decimal rate the way the settings show the tax: 7 gives "7.00 %".
    /// </summary>
    public class PercentConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if (value == null)
            {
                return "0.00 %";
            }
            return ((decimal)value).ToString("n2") + " %";
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            throw new NotSupportedException();
        }
    }
}
