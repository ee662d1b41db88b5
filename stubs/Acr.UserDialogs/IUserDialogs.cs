// Stands for Acr.UserDialogs (the dialogs library of the app's Android head): the members the app calls.
using System;
using System.Threading;
using System.Threading.Tasks;

namespace Acr.UserDialogs
{
    public interface IUserDialogs
    {
        IDisposable Alert(string message, string title = null, string okText = null);

        Task AlertAsync(string message, string title = null, string okText = null, CancellationToken? cancelToken = null);

        Task<bool> ConfirmAsync(string message, string title = null, string okText = null, string cancelText = null, CancellationToken? cancelToken = null);

        IProgressDialog Loading(string title = null, Action onCancel = null, string cancelText = null, bool show = true, MaskType? maskType = null);
    }

    /// <summary>
    /// A loading dialog; disposing it hides it.
    /// </summary>
    public interface IProgressDialog : IDisposable
    {
        string Title { get; set; }

        void Hide();
    }

    /// <summary>
    /// The backdrop of a loading dialog. No caller names one, and the text screen has no backdrop.
    /// </summary>
    public enum MaskType
    {
    }
}
