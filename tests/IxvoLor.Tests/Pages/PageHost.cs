using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Runtime.ExceptionServices;
using System.Threading;
using IxvoLor.Tests.App;
using Xamarin.Forms;
using Xamarin.Forms.Internals;
using Xamarin.Forms.Platform.Android;
using Xunit;

namespace IxvoLor.Tests.Pages
{
    using App = IxvoLor.App;

    /// <summary>
    /// The page tests: they run in the app host (AppHostFixture) through PageHost.
    /// </summary>
    [Collection(AppHostCollection.Name)]
    public abstract class PageTests
    {
    }

    /// <summary>
    /// Shows the app's pages on the Android stand-in as its Android head does, in the app host of
    /// the App tests (web services stand-in, device services, data folder).
    /// </summary>
    internal static class PageHost
    {
        static bool _updated;

        /// <summary>
        /// Runs body on a main thread of its own, started as the Android head starts one: Forms.Init
        /// with the app host's activity on this thread, the culture App.OnStart sets, the terminal's
        /// data brought from the web services stand-in by the app's updaters (once), then App, and
        /// puts back the Application.Current it found.
        /// </summary>
        public static void Run(Action<App> body)
        {
            Exception failure = null;
            var main = new Thread(() =>
            {
                try
                {
                    Forms.Init(AppHostFixture.Screen, null);
                    CultureInfo.CurrentCulture = new CultureInfo("en-US");
                    if (!_updated)
                    {
                        App.IntentAction = "RELEASE";
                        var update = App.Initializer.RunUpdaters(true, false);
                        RunUntil(() => update.IsCompleted);
                        App.IntentAction = null;
                        update.GetAwaiter().GetResult();
                        _updated = true;
                    }
                    var current = Application.Current;
                    try
                    {
                        body(new App());
                    }
                    finally
                    {
                        Application.SetCurrentApplication(current);
                    }
                }
                catch (Exception e)
                {
                    failure = e;
                }
            });
            main.Start();
            main.Join();
            if (failure != null)
            {
                ExceptionDispatchInfo.Capture(failure).Throw();
            }
        }

        /// <summary>
        /// Runs the main thread's work until done holds.
        /// </summary>
        public static void RunUntil(Func<bool> done)
        {
            var clock = Stopwatch.StartNew();
            while (!done())
            {
                if (!MainLooper.RunPending())
                {
                    Thread.Sleep(5);
                }
                if (clock.Elapsed > TimeSpan.FromSeconds(60))
                {
                    throw new TimeoutException("The main thread's work did not finish");
                }
            }
        }

        /// <summary>
        /// Runs the main thread's work, and what the work started elsewhere posts back, until
        /// nothing has come for a while.
        /// </summary>
        public static void Settle()
        {
            var idle = Stopwatch.StartNew();
            RunUntil(() =>
            {
                if (MainLooper.RunPending())
                {
                    idle.Restart();
                }
                return idle.ElapsedMilliseconds > 300;
            });
        }

        /// <summary>
        /// The visible buttons under an element, in the order a person sees them.
        /// </summary>
        public static IEnumerable<Button> Buttons(Element element)
        {
            if (element is VisualElement view && !view.IsVisible)
            {
                yield break;
            }
            if (element is Button button)
            {
                yield return button;
            }
            foreach (var child in ((IElementController)element).LogicalChildren)
            {
                foreach (var found in Buttons(child))
                {
                    yield return found;
                }
            }
        }

        /// <summary>
        /// Presses the enabled visible button with this text.
        /// </summary>
        public static void Press(Element root, string text)
        {
            var button = Buttons(root).FirstOrDefault(b => b.Text == text && b.IsEnabled);
            Assert.True(button != null, "no button " + text);
            button.SendClicked();
        }

        /// <summary>
        /// Waits until the page shows text, as its answer from the web services comes in.
        /// </summary>
        public static void Shows(Page page, string text)
        {
            RunUntil(() => Open(page).Contains(text));
        }

        /// <summary>
        /// Shows the page as the app does, lets it appear and run what it posts, and returns the
        /// texts on it (labels, buttons, entries, list rows, titles), the visible ones only.
        /// </summary>
        public static List<string> Open(Page page)
        {
            var shown = Application.Current.MainPage;
            Application.Current.MainPage = page;
            if (shown != page)
            {
                shown?.SendDisappearing();
            }
            page.SendAppearing();
            page.Layout(new Rectangle(0, 0, App.ScreenWidth, App.ScreenHeight));
            Settle();
            return Texts(page);
        }

        /// <summary>
        /// The texts on a page that is shown, the visible ones only.
        /// </summary>
        public static List<string> Texts(Page page)
        {
            var texts = new List<string>();
            Collect(page, texts);
            return texts;
        }

        static void Collect(object item, List<string> texts)
        {
            if (item is VisualElement view && !view.IsVisible)
            {
                return;
            }
            switch (item)
            {
                case Label label: texts.Add(label.Text); break;
                case Button button: texts.Add(button.Text); break;
                case Entry entry: texts.Add(entry.Text); break;
                case TextCell cell: texts.Add(cell.Text); break;
                case TitleBarView bar: texts.Add(bar.Title); break;
            }
            if (item is ListView list)
            {
                foreach (var row in (IEnumerable)((ITemplatedItemsView<Cell>)list).TemplatedItems)
                {
                    if (row is TemplatedItemsList<ItemsView<Cell>, Cell> group)
                    {
                        texts.Add(group.Name);
                        foreach (var cell in group)
                        {
                            Collect(cell, texts);
                        }
                    }
                    else
                    {
                        Collect(row, texts);
                    }
                }
                return;
            }
            if (item is ViewCell viewCell)
            {
                Collect(viewCell.View, texts);
                return;
            }
            if (item is Element element)
            {
                foreach (var child in ((IElementController)element).LogicalChildren)
                {
                    Collect(child, texts);
                }
            }
        }
    }
}
