// Stands for Acr.UserDialogs (the dialogs library of the app's Android head): UserDialogs.Init and
// UserDialogs.Instance. There is no Android screen here: a dialog opens on UserDialogs.Open and
// stays there until it is answered (Dialog.Ok/Cancel) or closed by the app. The device program
// shows that list on its text screen and lets a person answer; tests answer from code.
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Acr.UserDialogs
{
    public static class UserDialogs
    {
        static readonly List<Dialog> open = new List<Dialog>();

        public static IUserDialogs Instance { get; } = new TextScreenDialogs();

        /// <summary>
        /// The dialogs showing now, oldest first (a copy).
        /// </summary>
        public static IReadOnlyList<Dialog> Open
        {
            get { lock (open) return open.ToArray(); }
        }

        /// <summary>
        /// Raised on the app's thread right after a dialog opens.
        /// </summary>
        public static event Action<Dialog> Opened;

        /// <summary>
        /// Raised when a dialog closes, answered or not.
        /// </summary>
        public static event Action<Dialog> Closed;

        /// <summary>
        /// The Android head passes its activity, where the library draws its dialogs. Dialogs here
        /// open on the Open list, which needs no activity.
        /// </summary>
        public static void Init(object activity)
        {
        }

        internal static void Show(Dialog dialog)
        {
            lock (open) open.Add(dialog);
            Opened?.Invoke(dialog);
        }

        internal static bool Remove(Dialog dialog)
        {
            lock (open)
            {
                if (!open.Remove(dialog))
                    return false;
            }
            Closed?.Invoke(dialog);
            return true;
        }

        class TextScreenDialogs : IUserDialogs
        {
            public IDisposable Alert(string message, string title = null, string okText = null)
            {
                var dialog = new Dialog(DialogKind.Alert, title, message, okText ?? "Ok", null, null);
                Show(dialog);
                return dialog;
            }

            public Task AlertAsync(string message, string title = null, string okText = null, CancellationToken? cancelToken = null)
            {
                return Ask(DialogKind.Alert, message, title, okText ?? "Ok", null, cancelToken);
            }

            public Task<bool> ConfirmAsync(string message, string title = null, string okText = null, string cancelText = null, CancellationToken? cancelToken = null)
            {
                return Ask(DialogKind.Confirm, message, title, okText ?? "Ok", cancelText ?? "Cancel", cancelToken);
            }

            public IProgressDialog Loading(string title = null, Action onCancel = null, string cancelText = null, bool show = true, MaskType? maskType = null)
            {
                // Only a loading dialog given an onCancel has a button, and that button cancels.
                var dialog = new Dialog(DialogKind.Loading, title, null, null, onCancel == null ? null : cancelText ?? "Cancel",
                    ok => onCancel());
                if (show)
                    Show(dialog);
                return dialog;
            }

            static Task<bool> Ask(DialogKind kind, string message, string title, string okText, string cancelText, CancellationToken? cancelToken)
            {
                var answer = new TaskCompletionSource<bool>(TaskCreationOptions.RunContinuationsAsynchronously);
                var dialog = new Dialog(kind, title, message, okText, cancelText, ok => answer.TrySetResult(ok), () => answer.TrySetCanceled());
                Show(dialog);
                cancelToken?.Register(dialog.Hide);
                return answer.Task;
            }
        }
    }

    public enum DialogKind
    {
        Alert,
        Confirm,
        Loading
    }

    /// <summary>
    /// One dialog: what it shows and the buttons it has (OkText, CancelText; null when it lacks
    /// one). Ok() and Cancel() press a button: the dialog closes and whoever awaits it gets the
    /// answer. Hide() or Dispose() close it unanswered, as the app does with a loading dialog.
    /// </summary>
    public sealed class Dialog : IProgressDialog
    {
        readonly Action<bool> answered;
        readonly Action dismissed;

        internal Dialog(DialogKind kind, string title, string message, string okText, string cancelText, Action<bool> answered, Action dismissed = null)
        {
            Kind = kind;
            Title = title;
            Message = message;
            OkText = okText;
            CancelText = cancelText;
            this.answered = answered;
            this.dismissed = dismissed;
        }

        public DialogKind Kind { get; }

        /// <summary>
        /// A loading dialog's title changes while it shows.
        /// </summary>
        public string Title { get; set; }

        public string Message { get; }

        public string OkText { get; }

        public string CancelText { get; }

        public void Ok()
        {
            Press(OkText, true);
        }

        public void Cancel()
        {
            Press(CancelText, false);
        }

        public void Hide()
        {
            if (UserDialogs.Remove(this))
                dismissed?.Invoke();
        }

        public void Dispose()
        {
            Hide();
        }

        void Press(string button, bool ok)
        {
            if (button == null)
                throw new InvalidOperationException("This " + Kind + " dialog has no such button.");
            // A dialog the app has closed in the meantime takes no answer.
            if (UserDialogs.Remove(this))
                answered?.Invoke(ok);
        }
    }
}
