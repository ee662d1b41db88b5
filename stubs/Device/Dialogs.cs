// Stands for the Android dialogs on the device's screen: those of Xamarin.Forms' pages (DisplayAlert,
// DisplayActionSheet, DisplayPromptAsync, IsBusy; the platform receives them through MessagingCenter) and
// those of Acr.UserDialogs (its open-dialog list). They show on top of the page, newest last, and a person
// answers the newest.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Acr.UserDialogs;
using Xamarin.Forms;
using Xamarin.Forms.Internals;

namespace DeviceHost
{
    sealed class Dialogs
    {
        // Forms' dialogs and Acr dialogs in the order they opened.
        readonly List<object> open = new List<object>();
        readonly HashSet<Page> busy = new HashSet<Page>();

        public Dialogs()
        {
            MessagingCenter.Subscribe<Page, AlertArguments>(this, Page.AlertSignalName, (page, args) => Add(args));
            MessagingCenter.Subscribe<Page, ActionSheetArguments>(this, Page.ActionSheetSignalName, (page, args) => Add(args));
            MessagingCenter.Subscribe<Page, PromptArguments>(this, Page.PromptSignalName, (page, args) => Add(args));
            MessagingCenter.Subscribe<Page, bool>(this, Page.BusySetSignalName, (page, on) =>
            {
                if (on)
                {
                    busy.Add(page);
                }
                else
                {
                    busy.Remove(page);
                }
            });
            UserDialogs.Opened += Add;
            UserDialogs.Closed += Remove;
        }

        void Add(object dialog)
        {
            lock (open)
            {
                open.Add(dialog);
            }
        }

        void Remove(object dialog)
        {
            lock (open)
            {
                open.Remove(dialog);
            }
        }

        /// <summary>
        /// Whether a loading dialog shows: the app is still at work, unless a dialog that waits for an
        /// answer is on top of it.
        /// </summary>
        public bool Loading
        {
            get
            {
                lock (open)
                {
                    return (busy.Count > 0 || open.OfType<Dialog>().Any(d => d.Kind == DialogKind.Loading)) && !Answerable(open.LastOrDefault());
                }
            }
        }

        static bool Answerable(object dialog)
        {
            return dialog != null && (!(dialog is Dialog acr) || acr.OkText != null || acr.CancelText != null);
        }

        public void Render(StringBuilder text)
        {
            lock (open)
            {
                if (busy.Count > 0)
                {
                    text.Append("  [loading]\n");
                }
                foreach (var dialog in open)
                {
                    switch (dialog)
                    {
                        case AlertArguments alert:
                            Show(text, "alert", alert.Title, alert.Message, alert.Accept == null ? new[] { "ok: " + alert.Cancel } : new[] { "ok: " + alert.Accept, "cancel: " + alert.Cancel });
                            break;
                        case ActionSheetArguments sheet:
                            Show(text, "choose", sheet.Title, null, Choices(sheet).Select((choice, i) => (i + 1) + ": " + choice));
                            break;
                        case PromptArguments prompt:
                            Show(text, "prompt", prompt.Title, prompt.Message + (string.IsNullOrEmpty(prompt.Placeholder) ? "" : " (" + prompt.Placeholder + ")"),
                                new[] { "ok TEXT: " + prompt.Accept, "cancel: " + prompt.Cancel });
                            break;
                        case Dialog acr:
                            Show(text, acr.Kind.ToString().ToLowerInvariant(), acr.Title, acr.Message,
                                new[] { acr.OkText == null ? null : "ok: " + acr.OkText, acr.CancelText == null ? null : "cancel: " + acr.CancelText }.Where(b => b != null));
                            break;
                    }
                }
            }
        }

        static void Show(StringBuilder text, string kind, string title, string message, IEnumerable<string> buttons)
        {
            text.Append("  +--[").Append(kind).Append("] ").Append(title).Append('\n');
            if (!string.IsNullOrEmpty(message))
            {
                foreach (var line in message.Split('\n'))
                {
                    text.Append("  | ").Append(line).Append('\n');
                }
            }
            text.Append("  +-- answer ").Append(string.Join(" / ", buttons)).Append('\n');
        }

        static List<string> Choices(ActionSheetArguments sheet)
        {
            var choices = sheet.Buttons?.Where(b => b != null).ToList() ?? new List<string>();
            if (sheet.Destruction != null)
            {
                choices.Add(sheet.Destruction);
            }
            if (sheet.Cancel != null)
            {
                choices.Add(sheet.Cancel);
            }
            return choices;
        }

        /// <summary>
        /// The back key closes the newest dialog as its cancel button does; false when no dialog takes it.
        /// </summary>
        public bool Back()
        {
            object dialog;
            lock (open)
            {
                dialog = open.LastOrDefault();
            }
            switch (dialog)
            {
                case ActionSheetArguments sheet when sheet.Cancel != null:
                    Remove(sheet);
                    sheet.SetResult(sheet.Cancel);
                    return true;
                case AlertArguments _:
                case PromptArguments _:
                case Dialog acr when acr.CancelText != null:
                    return Answer("cancel") == null;
            }
            return false;
        }

        /// <summary>
        /// Answers the newest dialog: "ok [TEXT]", "cancel", or the number of a choice. Returns an
        /// error to show, or null.
        /// </summary>
        public string Answer(string answer)
        {
            object dialog;
            lock (open)
            {
                dialog = open.LastOrDefault(Answerable);
            }
            if (dialog == null)
            {
                return "no dialog to answer";
            }
            var parts = answer.Split(' ', 2);
            var ok = parts[0].Equals("ok", StringComparison.OrdinalIgnoreCase);
            var cancel = parts[0].Equals("cancel", StringComparison.OrdinalIgnoreCase);
            switch (dialog)
            {
                case AlertArguments alert when ok || cancel:
                    Remove(alert);
                    alert.SetResult(ok && alert.Accept != null);
                    return null;
                case ActionSheetArguments sheet:
                    var choices = Choices(sheet);
                    if (!int.TryParse(answer, out var choice) || choice < 1 || choice > choices.Count)
                    {
                        return "answer with a choice from 1 to " + choices.Count;
                    }
                    Remove(sheet);
                    sheet.SetResult(choices[choice - 1]);
                    return null;
                case PromptArguments prompt when ok || cancel:
                    Remove(prompt);
                    prompt.SetResult(ok ? (parts.Length > 1 ? parts[1] : "") : null);
                    return null;
                case Dialog acr when ok && acr.OkText != null:
                    acr.Ok();
                    return null;
                case Dialog acr when cancel && acr.CancelText != null:
                    acr.Cancel();
                    return null;
            }
            return "this dialog takes no answer \"" + answer + "\"";
        }
    }
}
