// Stands for the Android device's display and touch screen under Xamarin.Forms (the platform's renderers):
// it shows the page the app has on screen as text, each visible thing on its own numbered line, with the
// dialogs on top, and delivers a person's taps, typing and picks to the view with that number, as a
// renderer passes a touch to Xamarin.Forms.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using Xamarin.Forms;
using Xamarin.Forms.Internals;

namespace DeviceHost
{
    sealed class Screen
    {
        readonly Dialogs dialogs;
        readonly List<Shown> shown = new List<Shown>();
        readonly Dictionary<View, Android.Views.View> natives = new Dictionary<View, Android.Views.View>();
        readonly HashSet<DatePicker> hooked = new HashSet<DatePicker>();
        readonly HashSet<DatePicker> opened = new HashSet<DatePicker>();
        readonly HashSet<Picker> focusables = new HashSet<Picker>();
        Page page;

        public Screen(Dialogs dialogs)
        {
            this.dialogs = dialogs;
        }

        /// <summary>
        /// What the system tells the person, shown above the screen.
        /// </summary>
        public Func<string> Notes { get; set; }

        /// <summary>
        /// What a foreign activity (another app on the device) shows while it is on top; null when the
        /// app's own activity is.
        /// </summary>
        public Func<string> Foreign { get; set; }

        /// <summary>
        /// The page the app shows now: the top modal page over the application's main page, the current
        /// page of a navigation page. Null before the app has a page.
        /// </summary>
        public static Page Current()
        {
            var app = Application.Current;
            var main = app?.MainPage;
            if (main == null)
            {
                return null;
            }
            var top = main.Navigation.ModalStack.LastOrDefault() ?? main;
            while (top is NavigationPage navigation && navigation.CurrentPage != null)
            {
                top = navigation.CurrentPage;
            }
            return top;
        }

        /// <summary>
        /// Renders the screen and numbers what is on it; the numbers stay until the next Render.
        /// </summary>
        public string Render()
        {
            shown.Clear();
            var text = new StringBuilder(Notes?.Invoke());
            var foreign = Foreign?.Invoke();
            if (foreign != null)
            {
                text.Append(foreign);
            }
            else
            {
                page = Current();
                if (page == null)
                {
                    text.Append("(no page)\n");
                }
                else
                {
                    text.Append("== ").Append(string.IsNullOrEmpty(page.Title) ? page.GetType().Name : page.Title + " (" + page.GetType().Name + ")").Append(" ==\n");
                    Walk(page, text, 0);
                    if (page.IsBusy)
                    {
                        text.Append("[busy]\n");
                    }
                }
            }
            dialogs.Render(text);
            return text.ToString();
        }

        void Walk(Element element, StringBuilder text, int depth, bool summarized = false)
        {
            if (element is DatePicker hidden && hooked.Add(hidden))
            {
                // Android opens the date dialog of a focused picker, shown or hidden; the screen shows the
                // picker until a date is picked.
                hidden.FocusChangeRequested += (sender, args) =>
                {
                    args.Result = true;
                    if (args.Focus)
                    {
                        opened.Add(hidden);
                    }
                    else
                    {
                        opened.Remove(hidden);
                    }
                };
                hidden.DateSelected += (sender, args) => opened.Remove(hidden);
            }
            if (element is Picker focusable && focusables.Add(focusable))
            {
                // Android opens the dialog of a focused picker: the picker keeps the focus while its
                // dialog is open, and loses it when an option is picked.
                focusable.FocusChangeRequested += (sender, args) =>
                {
                    args.Result = true;
                    focusable.SetValueFromRenderer(VisualElement.IsFocusedPropertyKey, args.Focus);
                };
            }
            if (element is VisualElement visual && !visual.IsVisible && !(element is DatePicker open && opened.Contains(open)))
            {
                return;
            }
            switch (element)
            {
                case ListView list:
                    ShowList(list, text, depth);
                    return;
                case XLabs.Forms.Controls.GridView grid:
                    // Each cell its renderer's native grid shows; a pick is the native grid's item click.
                    var cells = (Android.Widget.GridView)Rendered(grid);
                    for (var i = 0; i < cells.ChildCount; i++)
                    {
                        var cell = cells.GetChildAt(i);
                        var position = i;
                        Add(text, depth, "item", string.Join(" | ", NativeTexts(cell)), () => cells.PerformItemClick(cell, position, cells.Adapter.GetItemId(position)));
                    }
                    return;
                case Label label when summarized && Tapper(label) == null:
                case Image image when summarized && Tapper(image) == null:
                    return;
                case Label label:
                    var labelText = label.FormattedText?.ToString() ?? label.Text;
                    if (!string.IsNullOrWhiteSpace(labelText))
                    {
                        Add(text, depth, Tapper(label) == null ? null : "tap", labelText, Tapper(label));
                    }
                    return;
                case Button button:
                    Add(text, depth, "button", button.Text, button.IsEnabled ? button.SendClicked : (Action)null, button);
                    return;
                case ImageButton imageButton:
                    Add(text, depth, "button", Describe(imageButton.Source), imageButton.IsEnabled ? imageButton.SendClicked : (Action)null);
                    return;
                case Image image:
                    Add(text, depth, Tapper(image) == null ? "image" : "image, tap", Describe(image.Source), Tapper(image));
                    return;
                case Entry entry:
                    Add(text, depth, "entry", Field(entry.Placeholder, entry.IsPassword && !string.IsNullOrEmpty(entry.Text) ? new string('*', entry.Text.Length) : entry.Text), null, entry);
                    return;
                case Editor editor:
                    Add(text, depth, "entry", Field(editor.Placeholder, editor.Text), null, editor);
                    return;
                case SearchBar search:
                    Add(text, depth, "search", Field(search.Placeholder, search.Text), null, search);
                    return;
                case Switch toggle:
                    Add(text, depth, "switch", toggle.IsToggled ? "on" : "off", () => toggle.IsToggled = !toggle.IsToggled);
                    return;
                case CheckBox check:
                    Add(text, depth, "check", check.IsChecked ? "on" : "off", () => check.IsChecked = !check.IsChecked);
                    return;
                case XLabs.Forms.Controls.CheckBox check:
                    Add(text, depth, "check", check.Checked ? "on" : "off", () => check.Checked = !check.Checked);
                    return;
                case Picker picker:
                    var options = picker.Items.Select((item, i) => (i + 1) + " " + item);
                    Add(text, depth, "picker", Field(picker.Title, picker.SelectedIndex >= 0 ? picker.Items[picker.SelectedIndex] : null) + " {" + string.Join(", ", options) + "}", null, picker);
                    return;
                case DatePicker date:
                    Add(text, depth, "date", date.Date.ToString(date.Format ?? "d"), null, date);
                    return;
                case ActivityIndicator indicator:
                    if (indicator.IsRunning)
                    {
                        Add(text, depth, "busy", "", null);
                    }
                    return;
                case WebView web:
                    Add(text, depth, "web", (web.Source as UrlWebViewSource)?.Url ?? "", null);
                    return;
                case IxvoLor.CustomWebView custom:
                    // Each link of the page its renderer's web view shows, to touch.
                    var browser = (Android.Webkit.WebView)Rendered(custom);
                    foreach (var link in browser.Links)
                    {
                        var address = link.Value;
                        Add(text, depth, "link", link.Key, () => browser.Touch(address));
                    }
                    return;
                case Page child when child != page:
                    return;
            }
            var tap = element is View view && !(element is Page) ? Tapper(view) : null;
            if (tap != null)
            {
                // A tap anywhere in a view with a tap gesture goes to that view: one line for the whole.
                Add(text, depth, "tap", string.Join(" | ", Texts(element)), tap);
                depth++;
            }
            foreach (var child in element.LogicalChildren.ToList())
            {
                Walk(child, text, depth, summarized || tap != null);
            }
        }

        void ShowList(ListView list, StringBuilder text, int depth)
        {
            if (list.Header is View header)
            {
                Walk(header, text, depth);
            }
            var items = ((ITemplatedItemsView<Cell>)list).TemplatedItems;
            var controller = (IListViewController)list;
            if (list.IsGroupingEnabled)
            {
                for (var g = 0; g < items.Count; g++)
                {
                    var group = items.GetGroup(g);
                    var title = group.HeaderContent == null ? controller.GetDisplayTextFromGroup(group.BindingContext) : CellText(group.HeaderContent);
                    text.Append(new string(' ', depth * 2)).Append("-- ").Append(title).Append(" --\n");
                    for (var i = 0; i < group.Count; i++)
                    {
                        var cell = group[i];
                        int groupIndex = g, index = i;
                        Add(text, depth, "item", CellText(cell), () => controller.NotifyRowTapped(groupIndex, index, cell));
                        CellTaps(cell, text, depth + 1);
                    }
                }
            }
            else
            {
                for (var i = 0; i < items.Count; i++)
                {
                    var cell = items[i];
                    var index = i;
                    Add(text, depth, "item", CellText(cell), () => controller.NotifyRowTapped(index, cell));
                    CellTaps(cell, text, depth + 1);
                }
            }
            if (list.Footer is View footer)
            {
                Walk(footer, text, depth);
            }
        }

        /// <summary>
        /// A part of a row that takes its own tap (a remove icon) gets a line of its own under the row.
        /// </summary>
        void CellTaps(Cell cell, StringBuilder text, int depth)
        {
            if (cell is ViewCell viewCell && viewCell.View != null)
            {
                foreach (var part in Tappables(viewCell.View))
                {
                    Add(text, depth, "tap", string.Join(" | ", Texts(part)), Tapper(part));
                }
            }
        }

        static IEnumerable<View> Tappables(Element element)
        {
            if (element is VisualElement visual && !visual.IsVisible)
            {
                yield break;
            }
            if (element is View view && Tapper(view) != null)
            {
                yield return view;
                yield break;
            }
            foreach (var child in element.LogicalChildren)
            {
                foreach (var part in Tappables(child))
                {
                    yield return part;
                }
            }
        }

        /// <summary>
        /// The native view of the renderer the app exports for a view (its web view, its grid), made once when
        /// the view is first on screen (the renderer then loads the page or lays out the cells), as the
        /// platform does.
        /// </summary>
        Android.Views.View Rendered(View view)
        {
            if (!natives.TryGetValue(view, out var native))
            {
                var exported = typeof(IxvoLor.App).Assembly.GetCustomAttributesData()
                    .First(a => a.AttributeType == typeof(ExportRendererAttribute) && (System.Type)a.ConstructorArguments[0].Value == view.GetType());
                var renderer = Activator.CreateInstance((System.Type)exported.ConstructorArguments[1].Value);
                renderer.GetType().GetMethod("SetElement").Invoke(renderer, new object[] { view });
                native = natives[view] = (Android.Views.View)renderer.GetType().GetProperty("Control").GetValue(renderer);
            }
            return native;
        }

        /// <summary>
        /// Makes the native views of the grids on screen that have none yet, as the platform makes the renderer
        /// of a view that comes on screen; true when it made one (its layout then runs on the main thread).
        /// </summary>
        public bool Attach()
        {
            var made = false;
            foreach (var grid in Current()?.Descendants().OfType<XLabs.Forms.Controls.GridView>().ToList() ?? new List<XLabs.Forms.Controls.GridView>())
            {
                made |= !natives.ContainsKey(grid);
                Rendered(grid);
            }
            return made;
        }

        /// <summary>
        /// What a person sees in a native view: the text of each visible text view, the file of each image.
        /// </summary>
        static IEnumerable<string> NativeTexts(Android.Views.View view)
        {
            switch (view)
            {
                case Android.Widget.TextView label when label.Visibility == Android.Views.ViewStates.Visible && !string.IsNullOrWhiteSpace(label.Text):
                    yield return label.Text.Trim();
                    break;
                case Android.Widget.ImageView image when image.Bitmap?.Source != null:
                    yield return Path.GetFileName(image.Bitmap.Source);
                    break;
                case Android.Views.ViewGroup group:
                    for (var i = 0; i < group.ChildCount; i++)
                    {
                        foreach (var inner in NativeTexts(group.GetChildAt(i)))
                        {
                            yield return inner;
                        }
                    }
                    break;
            }
        }

        static string CellText(Cell cell)
        {
            switch (cell)
            {
                case TextCell textCell:
                    return string.IsNullOrEmpty(textCell.Detail) ? textCell.Text : textCell.Text + " - " + textCell.Detail;
                case SwitchCell switchCell:
                    return switchCell.Text + (switchCell.On ? " (on)" : " (off)");
                case EntryCell entryCell:
                    return entryCell.Label + ": " + entryCell.Text;
                case ViewCell viewCell when viewCell.View != null:
                    return string.Join(" | ", Texts(viewCell.View));
                default:
                    return Describe(cell.BindingContext);
            }
        }

        /// <summary>
        /// The texts a person reads in a view and what is inside it.
        /// </summary>
        static IEnumerable<string> Texts(Element element)
        {
            if (element is VisualElement visual && !visual.IsVisible)
            {
                yield break;
            }
            string own = null;
            switch (element)
            {
                case Label label:
                    own = label.FormattedText?.ToString() ?? label.Text;
                    break;
                case Button button:
                    own = button.Text;
                    break;
                case Image image:
                    own = "[image " + Describe(image.Source) + "]";
                    break;
                case Entry entry:
                    own = entry.Text;
                    break;
            }
            if (!string.IsNullOrWhiteSpace(own))
            {
                yield return own.Trim();
            }
            foreach (var child in element.LogicalChildren)
            {
                foreach (var inner in Texts(child))
                {
                    yield return inner;
                }
            }
        }

        /// <summary>
        /// What a tap on the view does: its own tap gestures, as Android delivers a touch to the view
        /// under the finger that handles it.
        /// </summary>
        static Action Tapper(View view)
        {
            var taps = view.GestureRecognizers.OfType<TapGestureRecognizer>().ToList();
            if (taps.Count == 0 || !view.IsEnabled)
            {
                return null;
            }
            return () =>
            {
                foreach (var tap in taps)
                {
                    tap.SendTapped(view);
                }
            };
        }

        static string Field(string placeholder, string value)
        {
            return (string.IsNullOrEmpty(placeholder) ? "" : placeholder + ": ") + "\"" + value + "\"";
        }

        static string Describe(object item)
        {
            switch (item)
            {
                case null:
                    return "";
                case FileImageSource file:
                    return Path.GetFileName(file.File);
                case UriImageSource uri:
                    return uri.Uri?.Segments.LastOrDefault() ?? "";
                case ImageSource _:
                    return "";
                case string text:
                    return text;
            }
            var type = item.GetType();
            if (type.GetMethod("ToString", System.Type.EmptyTypes).DeclaringType != typeof(object))
            {
                return item.ToString();
            }
            foreach (var name in new[] { "Name", "Text", "Title", "Description", "Key" })
            {
                var value = type.GetProperty(name)?.GetValue(item);
                if (value != null)
                {
                    return value.ToString();
                }
            }
            return type.Name;
        }

        void Add(StringBuilder text, int depth, string kind, string label, Action tap, View field = null)
        {
            shown.Add(new Shown(tap, field));
            text.Append(shown.Count.ToString().PadLeft(3)).Append(". ").Append(new string(' ', depth * 2));
            if (kind != null)
            {
                text.Append('[').Append(kind).Append(']').Append(string.IsNullOrEmpty(label) ? "" : " ");
            }
            text.Append((label ?? "").Replace("\n", " / ")).Append('\n');
        }

        public string Tap(int number)
        {
            var target = Find(number);
            if (target == null)
            {
                return Missing(number);
            }
            if (target.Tap == null)
            {
                return "nothing to tap at " + number;
            }
            target.Tap();
            return null;
        }

        /// <summary>
        /// Types into the entry on line number; a field that an on-screen keypad fills is tapped (when it
        /// takes a tap) and each character pressed on the key with that text, as a person types there.
        /// </summary>
        public string Type(int number, string value)
        {
            var target = Find(number);
            if (target == null)
            {
                return Missing(number);
            }
            switch (target.Field)
            {
                case InputView input:
                    input.Text = value;
                    return null;
                case DatePicker date when DateTime.TryParse(value, out var day):
                    date.Date = day;
                    return null;
                case null:
                    target.Tap?.Invoke();
                    break;
            }
            var keys = shown.Where(s => s.Field is Button).ToList();
            foreach (var character in value)
            {
                var label = character == ' ' ? "SPC" : character.ToString();
                var key = Key(keys, label);
                if (key?.Tap == null)
                {
                    // An alphanumeric keypad shows letters or digits at a time: its face is switched once.
                    (Key(keys, "1+*") ?? Key(keys, "Abc."))?.Tap?.Invoke();
                    key = Key(keys, label);
                }
                if (key?.Tap == null)
                {
                    return "no key \"" + character + "\" on the screen";
                }
                key.Tap();
            }
            return null;
        }

        static Shown Key(List<Shown> keys, string label)
        {
            return keys.FirstOrDefault(k => string.Equals(((Button)k.Field).Text?.Trim(), label, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>
        /// Picks option choice (from 1) of a picker; a list item or grid item is picked by its own number.
        /// </summary>
        public string Pick(int number, int? choice)
        {
            var target = Find(number);
            if (target?.Field is Picker picker && choice != null)
            {
                if (choice < 1 || choice > picker.Items.Count)
                {
                    return "the picker has no option " + choice;
                }
                picker.SelectedIndex = choice.Value - 1;
                picker.SetValueFromRenderer(VisualElement.IsFocusedPropertyKey, false);
                return null;
            }
            return Tap(number);
        }

        Shown Find(int number)
        {
            return number < 1 || number > shown.Count ? null : shown[number - 1];
        }

        static string Missing(int number)
        {
            return "no " + number + " on the screen";
        }

        sealed class Shown
        {
            public Shown(Action tap, View field)
            {
                Tap = tap;
                Field = field;
            }

            public Action Tap { get; }

            public View Field { get; }
        }
    }
}
