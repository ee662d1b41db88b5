// Stands for the Android system on the device as the app meets it (IAndroidHost of the Mono.Android stand-in):
// the activity manager with its back stack and the lifecycle it runs, activity results, intent services on
// their worker thread, broadcasts to the manifest's receivers, alarms, and the main thread they all run on.
// It also plays the other app on a payment register that the app calls (the register's order screen, manual
// pay and refund), which a person answers on the text screen.
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
using Android.App;
using Android.Content;
using Android.Runtime;
using Devices;
using Xamarin.Forms;
using Xamarin.Forms.Platform.Android;
using Application = Android.App.Application;

namespace DeviceHost
{
    sealed class Phone : IAndroidHost
    {
        const string RegisterPackage = "com.clover.register";
        const string ActionStartRegister = "com.clover.intent.action.START_REGISTER";
        const string ActionManualPay = "clover.intent.action.MANUAL_PAY";
        const string ActionManualRefund = "clover.intent.action.MANUAL_REFUND";
        const string ActionPaymentProcessed = "com.clover.intent.action.PAYMENT_PROCESSED";
        const string ExtraOrderId = "clover.intent.extra.ORDER_ID";
        const string ExtraCloverOrderId = "com.clover.intent.extra.ORDER_ID";
        const string ExtraAmount = "clover.intent.extra.AMOUNT";

        static readonly CultureInfo Dollars = CultureInfo.GetCultureInfo("en-US");

        readonly BlockingCollection<Action> main = new BlockingCollection<Action>();
        readonly List<Record> stack = new List<Record>();
        readonly Dictionary<Type, Running> services = new Dictionary<Type, Running>();
        readonly Manifest manifest;
        Application application;

        public Phone(Manifest manifest)
        {
            this.manifest = manifest;
        }

        /// <summary>
        /// What the system tells the person (results to callers, an app that ended); the screen prints it.
        /// </summary>
        public List<string> Log { get; } = new List<string>();

        /// <summary>
        /// The process was killed (Process.KillProcess): the device program ends.
        /// </summary>
        public bool Killed { get; private set; }

        string Package => Application.Context.PackageName;

        /// <summary>
        /// The app's activity that takes the intent; none for an intent meant for another app's package.
        /// </summary>
        Component AppActivity(Intent intent)
        {
            return intent.Package == null || intent.Package == Package ? Manifest.Resolve(manifest.Activities, intent, true) : null;
        }

        /// <summary>
        /// Creates the app's Application, as Android does when it starts the app's process.
        /// </summary>
        public void StartProcess()
        {
            application = (Application)Activator.CreateInstance(manifest.Application, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, new object[] { IntPtr.Zero, JniHandleOwnership.DoNotTransfer }, null);
            application.OnCreate();
        }

        /// <summary>
        /// Sends an intent as another app or the system would: to the activity, else the service, else the
        /// receivers that take it.
        /// </summary>
        public void Send(Intent intent)
        {
            if (AppActivity(intent) != null)
            {
                StartActivity(application, intent, -1);
            }
            else if (Manifest.Resolve(manifest.Services, intent, false) != null)
            {
                StartService(application, intent);
            }
            else
            {
                Broadcast(intent);
            }
        }

        public void Broadcast(Intent intent)
        {
            var receivers = Manifest.ResolveAll(manifest.Receivers, intent);
            if (receivers.Count == 0)
            {
                Log.Add("no receiver takes " + intent.Action);
            }
            foreach (var receiver in receivers)
            {
                Post(() => ((BroadcastReceiver)Activator.CreateInstance(receiver.Type, true)).OnReceive(application, intent));
            }
        }

        public void StartActivity(Context from, Intent intent, int requestCode)
        {
            var component = AppActivity(intent);
            var register = component == null ? Register(intent) : null;
            if (component == null && register == null)
            {
                throw new ActivityNotFoundException("No activity takes " + Describe(intent));
            }
            Post(() =>
            {
                var record = new Record
                {
                    Caller = requestCode >= 0 ? from as Activity : null,
                    RequestCode = requestCode,
                    Component = component,
                    Foreign = register
                };
                var previous = stack.LastOrDefault();
                previous?.Activity?.PerformPause();
                stack.Add(record);
                if (component != null)
                {
                    intent.Component = new ComponentName(Package, component.Name);
                    var activity = (Activity)Activator.CreateInstance(component.Type, true);
                    activity.Intent = intent;
                    record.Activity = activity;
                    activity.PerformCreate(null);
                    activity.PerformStart();
                    activity.PerformResume();
                }
                previous?.Activity?.PerformStop();
                if (previous?.Component?.NoHistory == true)
                {
                    Destroy(previous);
                }
            });
        }

        public ComponentName StartService(Context from, Intent intent)
        {
            var component = Manifest.Resolve(manifest.Services, intent, false);
            if (component == null)
            {
                return null;
            }
            var name = new ComponentName(Package, component.Name);
            intent.Component = name;
            Post(() =>
            {
                if (!services.TryGetValue(component.Type, out var running))
                {
                    running = new Running((Service)Activator.CreateInstance(component.Type, true));
                    services[component.Type] = running;
                    running.Service.PerformCreate();
                }
                running.Pending++;
                // An IntentService handles its intents one at a time on its worker thread, then stops.
                running.Worker = running.Worker.ContinueWith(_ =>
                {
                    try
                    {
                        (running.Service as IntentService)?.PerformHandleIntent(intent);
                    }
                    catch (Exception e)
                    {
                        Crash(e);
                    }
                    Post(() =>
                    {
                        if (--running.Pending == 0)
                        {
                            services.Remove(component.Type);
                            running.Service.PerformDestroy();
                        }
                    });
                }, TaskScheduler.Default);
            });
            return name;
        }

        public void Finish(Activity activity)
        {
            Post(() =>
            {
                var record = stack.FirstOrDefault(r => r.Activity == activity);
                if (record != null)
                {
                    Close(record, activity.ResultCode, activity.ResultData);
                }
            });
        }

        public ComponentName ResolveActivity(Intent intent)
        {
            var component = AppActivity(intent);
            if (component != null)
            {
                return new ComponentName(Package, component.Name);
            }
            return Register(intent) == null ? null : new ComponentName(RegisterPackage, intent.Action ?? RegisterPackage);
        }

        public void Post(Action action)
        {
            main.Add(action);
        }

        public void SetAlarm(AlarmType type, long triggerAtMillis, PendingIntent operation)
        {
            var delay = Math.Max(0, triggerAtMillis - DateTimeOffset.UtcNow.ToUnixTimeMilliseconds());
            Task.Delay(TimeSpan.FromMilliseconds(delay)).ContinueWith(_ => Post(() =>
            {
                if (!Killed)
                {
                    StartActivity(application, operation.Intent, -1);
                }
            }));
        }

        public void KillProcess(int pid)
        {
            Killed = true;
            Log.Add("the app's process was killed");
        }

        /// <summary>
        /// An exception the app's code did not catch: Android's handlers hear of it and the app's process ends.
        /// </summary>
        public void Crash(Exception e)
        {
            Post(() =>
            {
                if (Killed)
                {
                    return;
                }
                Log.Add("the app crashed: " + e);
                AndroidEnvironment.RaiseUnhandledException(e);
                Killed = true;
            });
        }

        /// <summary>
        /// Runs what is queued for the main thread (the system's work and Xamarin.Forms' main looper),
        /// waiting for work up to the timeout. Returns whether anything ran.
        /// </summary>
        public bool Pump(int timeout)
        {
            var ran = false;
            while (main.TryTake(out var action, ran ? 0 : timeout))
            {
                Run(action);
                ran = true;
            }
            if (Forms.IsInitialized)
            {
                try
                {
                    ran |= MainLooper.RunPending();
                }
                catch (Exception e)
                {
                    Crash(e);
                }
            }
            return ran;
        }

        void Run(Action action)
        {
            try
            {
                action();
            }
            catch (Exception e)
            {
                Crash(e);
            }
        }

        /// <summary>
        /// The back key, to the activity on top.
        /// </summary>
        public string Back()
        {
            var top = stack.LastOrDefault();
            if (top == null)
            {
                return "no activity is open";
            }
            if (top.Foreign != null)
            {
                Close(top, Result.Canceled, null);
            }
            else
            {
                top.Activity.OnBackPressed();
            }
            return null;
        }

        /// <summary>
        /// What the system has told the person since the last call, a line each.
        /// </summary>
        public string Notes()
        {
            var text = string.Concat(Log.Select(line => "** " + line + "\n"));
            Log.Clear();
            return text;
        }

        /// <summary>
        /// What shows instead of the app's page: the register's screen when it is on top, or that no
        /// activity is open; null when the app's activity is on top.
        /// </summary>
        public string Foreign()
        {
            var top = stack.LastOrDefault();
            if (top == null)
            {
                return "(no activity: the app is closed)\n";
            }
            if (top.Foreign == null)
            {
                return null;
            }
            return "== " + top.Foreign.Title + " (register) ==\n" + top.Foreign.Text() + "  +-- answer ok: " + top.Foreign.Ok + " / cancel: back\n";
        }

        /// <summary>
        /// Answers the register's screen when it is on top; null when the app's activity is.
        /// </summary>
        public bool? Answer(string answer)
        {
            var top = stack.LastOrDefault();
            if (top?.Foreign == null)
            {
                return null;
            }
            if (answer == "ok")
            {
                var (code, data) = top.Foreign.Done();
                Close(top, code, data);
                return true;
            }
            if (answer == "cancel")
            {
                Close(top, Result.Canceled, null);
                return true;
            }
            return false;
        }

        void Close(Record record, Result code, Intent data)
        {
            var top = stack.LastOrDefault() == record;
            record.Activity?.PerformPause();
            stack.Remove(record);
            if (record.Caller != null && stack.Any(r => r.Activity == record.Caller))
            {
                record.Caller.PerformActivityResult(record.RequestCode, code, data);
            }
            else if (record.Activity != null && (code != Result.Canceled || data != null))
            {
                Log.Add("result to the caller: " + code + (data == null ? "" : " " + Describe(data)));
            }
            if (top)
            {
                var below = stack.LastOrDefault()?.Activity;
                below?.PerformStart();
                below?.PerformResume();
            }
            record.Activity?.PerformStop();
            Destroy(record);
        }

        void Destroy(Record record)
        {
            stack.Remove(record);
            record.Activity?.PerformDestroy();
        }

        /// <summary>
        /// The register app's screens that the app opens by intent.
        /// </summary>
        RegisterScreen Register(Intent intent)
        {
            var cents = intent.GetLongExtra(ExtraAmount, 0);
            var amount = cents / 100m;
            switch (intent.Action)
            {
                case ActionManualPay:
                    return new RegisterScreen("Manual pay", () => "  Amount: " + amount.ToString("C", Dollars) + "\n", "paid",
                        () => (Result.Ok, Devices.Register.Current.ManualPayment(cents)));
                case ActionManualRefund:
                    return new RegisterScreen("Manual refund", () => "  Amount: " + amount.ToString("C", Dollars) + "\n", "refunded", () => (Result.Ok, null));
                case ActionStartRegister:
                    var orderId = intent.GetStringExtra(ExtraOrderId);
                    return new RegisterScreen("Order " + orderId, () => Order(orderId), "take the payment", () =>
                    {
                        var order = Devices.Register.Current.Find(orderId);
                        Devices.Register.Current.Pay(orderId, order.Total);
                        var processed = new Intent(ActionPaymentProcessed);
                        processed.PutExtra(ExtraCloverOrderId, orderId);
                        Broadcast(processed);
                        return (Result.Ok, null);
                    });
            }
            if (intent.Package == RegisterPackage)
            {
                return new RegisterScreen("Register", () => string.Concat(Devices.Register.Current.Orders.Select(o => Order(o.Id))), "close", () => (Result.Ok, null));
            }
            return null;
        }

        static string Order(string orderId)
        {
            var order = Devices.Register.Current.Find(orderId);
            if (order == null)
            {
                return "  no order " + orderId + "\n";
            }
            var text = new StringBuilder("  Order " + order.Id + (order.IsFullyPaid ? " (paid)" : "") + "\n");
            foreach (var item in order.LineItems)
            {
                text.Append("    ").Append(item.Name).Append("  ").Append((item.Price / 100m).ToString("C", Dollars)).Append('\n');
            }
            return text.Append("    Total  ").Append((order.Total / 100m).ToString("C", Dollars)).Append('\n').ToString();
        }

        static string Describe(Intent intent)
        {
            var extras = intent.Extras;
            var text = new StringBuilder(intent.Action ?? intent.Component?.ClassName ?? "intent");
            foreach (var key in extras?.KeySet() ?? Enumerable.Empty<string>())
            {
                text.Append(' ').Append(key).Append('=').Append(extras.Get(key));
            }
            return text.ToString();
        }

        sealed class Record
        {
            public Activity Activity { get; set; }

            public RegisterScreen Foreign { get; set; }

            public Component Component { get; set; }

            public Activity Caller { get; set; }

            public int RequestCode { get; set; }
        }

        sealed class Running
        {
            public Running(Service service)
            {
                Service = service;
            }

            public Service Service { get; }

            public Task Worker { get; set; } = Task.CompletedTask;

            public int Pending { get; set; }
        }

        /// <summary>
        /// One screen of the register app: what it shows, what "ok" does there, and the result it gives.
        /// </summary>
        sealed class RegisterScreen
        {
            public RegisterScreen(string title, Func<string> text, string ok, Func<(Result, Intent)> done)
            {
                Title = title;
                Text = text;
                Ok = ok;
                Done = done;
            }

            public string Title { get; }

            public Func<string> Text { get; }

            public string Ok { get; }

            public Func<(Result, Intent)> Done { get; }
        }
    }
}
