// Stands for the app's AndroidManifest.xml as Android's package manager knows it: the Application class and
// the activities, services and broadcast receivers with their intent filters, read from the manifest
// attributes on the app's types (from which the Android build writes the manifest), and the resolution of
// an intent to the component that takes it.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Android.App;
using Android.Content;

namespace DeviceHost
{
    sealed class Manifest
    {
        Manifest(Assembly app)
        {
            var types = app.GetTypes();
            Application = types.SingleOrDefault(t => t.GetCustomAttribute<ApplicationAttribute>() != null);
            foreach (var type in types)
            {
                var filters = type.GetCustomAttributes<IntentFilterAttribute>().ToList();
                var activity = type.GetCustomAttribute<ActivityAttribute>();
                if (activity != null)
                {
                    if (activity.MainLauncher)
                    {
                        filters.Add(new IntentFilterAttribute(new[] { Intent.ActionMain }) { Categories = new[] { Intent.CategoryLauncher } });
                    }
                    Activities.Add(new Component(type, activity.Name, filters) { NoHistory = activity.NoHistory });
                }
                var service = type.GetCustomAttribute<ServiceAttribute>();
                if (service != null)
                {
                    Services.Add(new Component(type, null, filters));
                }
                var receiver = type.GetCustomAttribute<BroadcastReceiverAttribute>();
                if (receiver != null && receiver.Enabled)
                {
                    Receivers.Add(new Component(type, null, filters));
                }
            }
        }

        public Type Application { get; }

        public List<Component> Activities { get; } = new List<Component>();

        public List<Component> Services { get; } = new List<Component>();

        public List<Component> Receivers { get; } = new List<Component>();

        public static Manifest Read(Assembly app)
        {
            return new Manifest(app);
        }

        /// <summary>
        /// The launcher's intent: what Android sends when a person taps the app's icon.
        /// </summary>
        public static Intent LauncherIntent()
        {
            var intent = new Intent(Intent.ActionMain);
            intent.AddCategory(Intent.CategoryLauncher);
            return intent;
        }

        /// <summary>
        /// The component among these that takes the intent: the one it names, else the first whose
        /// filter matches its action and categories (an activity's filter needs DEFAULT too, unless it is
        /// the launcher's).
        /// </summary>
        public static Component Resolve(IEnumerable<Component> components, Intent intent, bool activity)
        {
            if (intent.Component != null)
            {
                return components.FirstOrDefault(c => c.Type == intent.Component.Type || c.Name == intent.Component.ClassName);
            }
            var categories = intent.Categories?.ToList() ?? new List<string>();
            if (activity && !categories.Contains(Intent.CategoryLauncher))
            {
                categories.Add(Intent.CategoryDefault);
            }
            return components.FirstOrDefault(c => c.Filters.Any(f => f.Actions.Contains(intent.Action)
                && categories.All(category => f.Categories?.Contains(category) ?? false)));
        }

        public static List<Component> ResolveAll(IEnumerable<Component> components, Intent intent)
        {
            return components.Where(c => c.Filters.Any(f => f.Actions.Contains(intent.Action))).ToList();
        }
    }

    sealed class Component
    {
        public Component(Type type, string name, List<IntentFilterAttribute> filters)
        {
            Type = type;
            Name = name ?? type.FullName;
            Filters = filters;
        }

        public Type Type { get; }

        /// <summary>
        /// The class name Android knows it by.
        /// </summary>
        public string Name { get; }

        public List<IntentFilterAttribute> Filters { get; }

        public bool NoHistory { get; set; }
    }
}
