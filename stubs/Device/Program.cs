// Stands for the Android device the app runs on: it powers on with the app installed (its data in one folder),
// joins the network of the company's web services (the server stand-in, started here unless the proxy
// settings are already given), starts the app's process, launches the app from its launcher or with an intent
// from the command line, and shows the screen as text, taking a person's touches as typed commands.
//
//   dotnet Device.dll [--data DIR] [--reset] [--register till|terminal]
//                     [--action ACTION [--category CATEGORY] [--extra KEY=VALUE]...]
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.Metrics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Threading;
using Android.App;
using Android.Content;
using Devices;
using Xamarin.Forms;

namespace DeviceHost
{
    static class Program
    {
        const int QuietMilliseconds = 300;
        static readonly TimeSpan SettleLimit = TimeSpan.FromSeconds(60);
        static long activeRequests;

        /// <summary>
        /// The device's screen: the program's standard output.
        /// </summary>
        static TextWriter Display;

        [DllImport("libc")]
        static extern int setenv(string name, string value, int overwrite);

        static int Main(string[] args)
        {
            var data = "device-data";
            var reset = false;
            string register = null;
            Intent intent = null;
            for (var i = 0; i < args.Length; i++)
            {
                switch (args[i])
                {
                    case "--data":
                        data = args[++i];
                        break;
                    case "--reset":
                        reset = true;
                        break;
                    case "--register":
                        register = args[++i];
                        break;
                    case "--action":
                        intent = new Intent(args[++i]);
                        break;
                    case "--category":
                        intent.AddCategory(args[++i]);
                        break;
                    case "--extra":
                        var pair = args[++i].Split('=', 2);
                        intent.PutExtra(pair[0], pair.Length > 1 ? pair[1] : "");
                        break;
                    default:
                        Console.WriteLine("unknown option " + args[i]);
                        return 2;
                }
            }

            data = Path.GetFullPath(data);
            if (reset && Directory.Exists(data))
            {
                Directory.Delete(data, true);
            }
            // The app's private folders: on Linux .NET takes Personal (the app's database, preferences and
            // images) as HOME/Documents and LocalApplicationData as HOME/.local/share, each only when it exists.
            var home = Path.Combine(data, "app");
            Directory.CreateDirectory(Path.Combine(home, "Documents"));
            Directory.CreateDirectory(Path.Combine(home, ".local", "share"));
            Environment.SetEnvironmentVariable("HOME", home);
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", null);
            // The app's settings stay in its own folder, whatever folder a caller's environment names.
            Environment.SetEnvironmentVariable("SIMPLESTORAGE_DIR", null);
            PaperLog.Folder = Path.Combine(data, "paper");
            // The native printer library (cprinter.so) reads its paper folder from the process environment.
            setenv("DEVICE_PAPER_DIR", PaperLog.Folder, 1);
            // What the app's process writes to its standard output and error goes to Android's log, not to the
            // screen.
            Display = Console.Out;
            var logcat = TextWriter.Synchronized(new StreamWriter(Path.Combine(data, "logcat.txt"), true) { AutoFlush = true });
            Console.SetOut(logcat);
            Console.SetError(logcat);
            if (register != null)
            {
                Android.OS.Build.Manufacturer = "Clover";
                Devices.Register.Current.Merchant.IsTerminalPlan = register == "terminal";
            }

            var server = JoinNetwork(Path.Combine(data, "server"));
            try
            {
                return Run(intent);
            }
            finally
            {
                Stop(server);
            }
        }

        /// <summary>
        /// Starts the app's process and the intent (the launcher's when none), then shows the screen and
        /// takes commands until quit or the end of the input. 1 when the app's process died.
        /// </summary>
        static int Run(Intent intent)
        {
            CountRequests();
            var manifest = Manifest.Read(Assembly.Load("IxvoLor"));
            var phone = new Phone(manifest);
            AndroidHost.Current = phone;
            var dialogs = new Dialogs();
            var screen = new Screen(dialogs) { Notes = phone.Notes, Foreign = phone.Foreign };
            phone.StartProcess();
            phone.Send(intent ?? Manifest.LauncherIntent());

            var input = new BlockingCollection<string>();
            new Thread(() =>
            {
                string line;
                while ((line = Console.In.ReadLine()) != null)
                {
                    input.Add(line);
                }
                input.CompleteAdding();
            }) { IsBackground = true }.Start();

            Page shown = null;
            string printed = null;
            while (!phone.Killed)
            {
                Settle(phone, screen, dialogs, ref shown);
                if (phone.Killed)
                {
                    break;
                }
                printed = Print(screen, printed);
                string command;
                // While nobody types, the app goes on (timers, late answers); a changed screen is shown again.
                var changed = false;
                while (!input.TryTake(out command, 50))
                {
                    if (input.IsCompleted)
                    {
                        return 0;
                    }
                    if (phone.Killed)
                    {
                        break;
                    }
                    if (phone.Pump(10) || Busy(dialogs))
                    {
                        changed = true;
                    }
                    else if (changed)
                    {
                        Settle(phone, screen, dialogs, ref shown);
                        printed = Print(screen, printed);
                        changed = false;
                    }
                }
                if (command == null)
                {
                    break;
                }
                if (Console.IsInputRedirected)
                {
                    Display.WriteLine("> " + command);
                }
                var parts = command.Trim().Split(' ', 3, StringSplitOptions.RemoveEmptyEntries);
                if (parts.Length == 0)
                {
                    continue;
                }
                if (parts[0] == "quit")
                {
                    return 0;
                }
                string error = null;
                try
                {
                    error = Execute(parts, command.Trim(), phone, screen, dialogs);
                }
                catch (Exception e)
                {
                    // What a touch runs is the app's code on the main thread: uncaught, it ends the app.
                    phone.Crash(e);
                }
                if (error != null)
                {
                    Display.WriteLine("!! " + error);
                }
                printed = null;
            }
            Display.Write(phone.Notes());
            return 1;
        }

        static string Execute(string[] parts, string command, Phone phone, Screen screen, Dialogs dialogs)
        {
            int? Number(int index) => parts.Length > index && int.TryParse(parts[index], out var number) ? number : (int?)null;
            var line = Number(1);
            switch (parts[0])
            {
                case "tap" when line != null:
                    return screen.Tap(line.Value);
                case "type" when line != null:
                    return screen.Type(line.Value, parts.Length > 2 ? parts[2] : "");
                case "pick" when line != null:
                    return screen.Pick(line.Value, Number(2));
                case "answer":
                    var answer = command.Substring("answer".Length).Trim();
                    return phone.Answer(answer) switch
                    {
                        true => null,
                        false => "the register's screen takes ok or cancel",
                        null => dialogs.Answer(answer)
                    };
                case "back":
                    return dialogs.Back() ? null : phone.Back();
                case "broadcast" when parts.Length > 1:
                    var words = command.Split(' ', StringSplitOptions.RemoveEmptyEntries);
                    var intent = new Intent(words[1]);
                    foreach (var extra in words.Skip(2))
                    {
                        var pair = extra.Split('=', 2);
                        intent.PutExtra(pair[0], pair.Length > 1 ? pair[1] : "");
                    }
                    phone.Broadcast(intent);
                    return null;
                case "paper":
                    var printers = parts.Length > 1 ? new[] { parts[1] }
                        : Directory.Exists(PaperLog.Folder) ? Directory.GetFiles(PaperLog.Folder, "*.txt").Select(Path.GetFileNameWithoutExtension).OrderBy(p => p).ToArray() : new string[0];
                    if (printers.Length == 0)
                    {
                        return "no printer has printed yet";
                    }
                    foreach (var printer in printers)
                    {
                        Display.WriteLine("---- paper of the " + printer + " printer ----");
                        Display.Write(PaperLog.Read(printer));
                        Display.WriteLine("---- end of paper ----");
                    }
                    return null;
                case "show":
                    return null;
                default:
                    return "commands: tap N | type N TEXT | pick N [OPTION] | answer ok [TEXT]|cancel|N | back | broadcast ACTION [KEY=VALUE]... | paper [PRINTER] | show | quit";
            }
        }

        /// <summary>
        /// Runs the main thread until the app is quiet: nothing queued for it, no worker busy, no request to
        /// the web services open and no loading dialog, for a moment. A page that came on screen meanwhile
        /// is shown (it appears, the old one disappears), and its grids get their native views, as the
        /// platform's renderers do.
        /// </summary>
        static void Settle(Phone phone, Screen screen, Dialogs dialogs, ref Page shown)
        {
            var limit = DateTime.UtcNow + SettleLimit;
            var quiet = DateTime.UtcNow;
            while (DateTime.UtcNow < limit && !phone.Killed)
            {
                if (phone.Pump(10) || Busy(dialogs))
                {
                    quiet = DateTime.UtcNow;
                    continue;
                }
                var current = Screen.Current();
                if (current != shown)
                {
                    (shown as IPageController)?.SendDisappearing();
                    shown = current;
                    if (current != null)
                    {
                        current.IsPlatformEnabled = true;
                        ((IPageController)current).SendAppearing();
                        current.Layout(new Rectangle(Point.Zero, Xamarin.Forms.Device.Info.ScaledScreenSize));
                    }
                    quiet = DateTime.UtcNow;
                }
                else if (screen.Attach())
                {
                    quiet = DateTime.UtcNow;
                }
                else if ((DateTime.UtcNow - quiet).TotalMilliseconds >= QuietMilliseconds)
                {
                    return;
                }
            }
        }

        static bool Busy(Dialogs dialogs)
        {
            ThreadPool.GetMaxThreads(out var max, out _);
            ThreadPool.GetAvailableThreads(out var available, out _);
            return Interlocked.Read(ref activeRequests) > 0 || max - available > 0 || ThreadPool.PendingWorkItemCount > 0 || dialogs.Loading;
        }

        static string Print(Screen screen, string printed)
        {
            var text = screen.Render();
            if (text != printed)
            {
                Display.Write(text);
                Display.WriteLine();
            }
            return text;
        }

        /// <summary>
        /// Counts the app's HTTP requests in flight (the runtime's http.client.active_requests).
        /// </summary>
        static void CountRequests()
        {
            var listener = new MeterListener
            {
                InstrumentPublished = (instrument, l) =>
                {
                    if (instrument.Meter.Name == "System.Net.Http" && instrument.Name == "http.client.active_requests")
                    {
                        l.EnableMeasurementEvents(instrument);
                    }
                }
            };
            listener.SetMeasurementEventCallback<long>((instrument, value, tags, state) => Interlocked.Add(ref activeRequests, value));
            listener.Start();
        }

        /// <summary>
        /// The network: with HTTP_PROXY already set (a server stand-in someone started), that one; else a
        /// server stand-in started here on its data folder, until the device ends. Its proxy settings go into
        /// this process before the app's first request.
        /// </summary>
        static Process JoinNetwork(string folder)
        {
            if (!string.IsNullOrEmpty(Environment.GetEnvironmentVariable("HTTP_PROXY")))
            {
                return null;
            }
            var start = new ProcessStartInfo("dotnet") { RedirectStandardOutput = true };
            start.ArgumentList.Add(ServerDll());
            start.ArgumentList.Add("--data");
            start.ArgumentList.Add(folder);
            var server = Process.Start(start);
            Console.CancelKeyPress += (sender, e) => Stop(server);
            var settings = new Dictionary<string, string>();
            string line;
            while ((line = server.StandardOutput.ReadLine()) != "READY")
            {
                if (line == null)
                {
                    throw new InvalidOperationException("The server stand-in ended before it was ready.");
                }
                var pair = line.Split('=', 2);
                settings[pair[0]] = pair[1];
            }
            Settings(settings);
            return server;
        }

        static void Settings(Dictionary<string, string> settings)
        {
            foreach (var (key, value) in settings)
            {
                Environment.SetEnvironmentVariable(key, value);
            }
            // OpenSSL reads the CA file from the native environment.
            if (settings.TryGetValue("SSL_CERT_FILE", out var bundle))
            {
                setenv("SSL_CERT_FILE", bundle, 1);
            }
        }

        static void Stop(Process server)
        {
            if (server != null && !server.HasExited)
            {
                server.Kill();
            }
        }

        /// <summary>
        /// The server stand-in's build output, found from this program's folder up to the repository's.
        /// </summary>
        static string ServerDll()
        {
            for (var folder = new DirectoryInfo(AppContext.BaseDirectory); folder != null; folder = folder.Parent)
            {
                var bin = Path.Combine(folder.FullName, "stubs", "Server", "bin");
                if (Directory.Exists(bin))
                {
                    var dll = Directory.GetFiles(bin, "Server.dll", SearchOption.AllDirectories).OrderByDescending(File.GetLastWriteTimeUtc).FirstOrDefault();
                    if (dll != null)
                    {
                        return dll;
                    }
                }
            }
            throw new FileNotFoundException("Build the server stand-in first: dotnet build stubs/Server/Server.csproj");
        }
    }
}
