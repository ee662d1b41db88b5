using System.Windows.Input;
using Xamarin.Forms;

namespace FormsAlphaKeyboard
{
    /// <summary>
    /// The rotatory keyboard as ActivationGeneralInfoATT.xaml names it: the app's keyboard with the
    /// two commands its keys send settable from markup. The keys bind to the commands of the
    /// page they sit on, which are the ones the markup passes here.
    /// </summary>
    public class AlphaNumericKPRotatoryView : IxvoLor.AlphaNumericKPRotatoryView
    {
        public static readonly BindableProperty AddCharCommandProperty =
            BindableProperty.Create(nameof(AddCharCommand), typeof(ICommand), typeof(AlphaNumericKPRotatoryView), null);

        public static readonly BindableProperty DeleteCharCommandProperty =
            BindableProperty.Create(nameof(DeleteCharCommand), typeof(ICommand), typeof(AlphaNumericKPRotatoryView), null);

        public ICommand AddCharCommand
        {
            get { return (ICommand)GetValue(AddCharCommandProperty); }
            set { SetValue(AddCharCommandProperty, value); }
        }

        public ICommand DeleteCharCommand
        {
            get { return (ICommand)GetValue(DeleteCharCommandProperty); }
            set { SetValue(DeleteCharCommandProperty, value); }
        }
    }
}
