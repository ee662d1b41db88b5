// Stands for Xamarin.Forms' Android platform services (AndroidPlatformServices, AndroidDeviceInfo,
// AndroidTicker): Device.PlatformServices on the Android stand-in, with no native views behind it.
using System;
using System.IO;
using System.Net.Http;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Xamarin.Forms.Internals;

namespace Xamarin.Forms.Platform.Android
{
    internal sealed class AndroidPlatformServices : IPlatformServices
    {
        static readonly HttpClient _http = new HttpClient();

        public bool IsInvokeRequired => !MainLooper.IsMainThread;

        /// <summary>
        /// Fixed at Light in this stub; Xamarin.Forms on Android reads night mode from the current
        /// configuration's UI mode.
        /// </summary>
        public OSAppTheme RequestedTheme => OSAppTheme.Light;

        public string RuntimePlatform => Device.Android;

        public void BeginInvokeOnMainThread(Action action)
        {
            MainLooper.Post(action);
        }

        public Ticker CreateTicker()
        {
            return new AndroidTicker();
        }

        /// <summary>
        /// The assemblies loaded in the app's process; DependencyService finds the
        /// [assembly: Dependency] implementations in them.
        /// </summary>
        public Assembly[] GetAssemblies()
        {
            return AppDomain.CurrentDomain.GetAssemblies();
        }

        public string GetHash(string input)
        {
            return GetMD5Hash(input);
        }

        public string GetMD5Hash(string input)
        {
            var hash = MD5.HashData(Encoding.UTF8.GetBytes(input));
            var text = new StringBuilder(hash.Length * 2);
            foreach (var b in hash)
            {
                text.Append(b.ToString("x2"));
            }
            return text.ToString();
        }

        /// <summary>
        /// The sizes, in dp, of Android's text appearances.
        /// </summary>
        public double GetNamedSize(NamedSize size, Type targetElementType, bool useOldSizes)
        {
            switch (size)
            {
                case NamedSize.Micro: return 10;
                case NamedSize.Small: return 14;
                case NamedSize.Medium: return 17;
                case NamedSize.Large: return 22;
                case NamedSize.Body: return 16;
                case NamedSize.Caption: return 12;
                case NamedSize.Header: return 96;
                case NamedSize.Subtitle: return 16;
                case NamedSize.Title: return 24;
                default: return 14;
            }
        }

        public Color GetNamedColor(string name)
        {
            // Every name gives Color.Default here, whereas Xamarin.Forms on Android resolves its
            // known platform color names to Android color resources.
            return Color.Default;
        }

        public async Task<Stream> GetStreamAsync(Uri uri, CancellationToken cancellationToken)
        {
            var response = await _http.GetAsync(uri, cancellationToken).ConfigureAwait(false);
            // A failed status throws here; Xamarin.Forms on Android logs a warning and returns
            // null instead.
            response.EnsureSuccessStatusCode();
            return await response.Content.ReadAsStreamAsync(cancellationToken).ConfigureAwait(false);
        }

        public IIsolatedStorageFile GetUserStoreForApplication()
        {
            return new AppStorageFile();
        }

        public void OpenUriAction(Uri uri)
        {
            // Always throws in this stub; on Android the URI is opened with a view intent.
            throw new NotSupportedException("This device has no browser to open " + uri);
        }

        /// <summary>
        /// The callback runs on the main thread each interval until it returns false.
        /// </summary>
        public void StartTimer(TimeSpan interval, Func<bool> callback)
        {
            var stopped = false;
            Timer timer = null;
            timer = new Timer(_ => MainLooper.Post(() =>
            {
                if (!stopped && !callback())
                {
                    stopped = true;
                    timer.Dispose();
                }
            }), null, Timeout.Infinite, Timeout.Infinite);
            timer.Change(interval, interval);
        }

        public void QuitApplication()
        {
        }

        /// <summary>
        /// With no native view to measure, a text is taken as half an em wide per character and
        /// 1.2 em high; other views ask for nothing.
        /// </summary>
        public SizeRequest GetNativeSize(VisualElement view, double widthConstraint, double heightConstraint)
        {
            string text = null;
            double fontSize = 14;
            if (view is Label label)
            {
                text = label.Text;
                fontSize = label.FontSize;
            }
            else if (view is Button button)
            {
                text = button.Text;
                fontSize = button.FontSize;
            }
            else if (view is Entry entry)
            {
                text = entry.Text ?? entry.Placeholder;
                fontSize = entry.FontSize;
            }
            if (text == null)
            {
                return new SizeRequest(new Size(0, 0));
            }
            var width = Math.Min(text.Length * fontSize / 2, widthConstraint);
            var lines = width > 0 ? Math.Ceiling(text.Length * fontSize / 2 / width) : 1;
            return new SizeRequest(new Size(width, Math.Min(lines * fontSize * 1.2, heightConstraint)));
        }

        sealed class AndroidTicker : Ticker
        {
            Timer _timer;

            protected override void EnableTimer()
            {
                // Ticks every 16 ms from a thread-pool timer through the main looper queue, rather
                // than from an Android ValueAnimator as Xamarin.Forms does.
                _timer = new Timer(_ => MainLooper.Post(() => SendSignals(16)), null, 16, 16);
            }

            protected override void DisableTimer()
            {
                _timer?.Dispose();
                _timer = null;
            }
        }

        /// <summary>
        /// The app's private files, in a folder of the user's profile.
        /// </summary>
        sealed class AppStorageFile : IIsolatedStorageFile
        {
            static readonly string Root = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "IsolatedStorage");

            static string Full(string path) => Path.Combine(Root, path);

            public Task CreateDirectoryAsync(string path)
            {
                Directory.CreateDirectory(Full(path));
                return Task.CompletedTask;
            }

            public Task<bool> GetDirectoryExistsAsync(string path) => Task.FromResult(Directory.Exists(Full(path)));

            public Task<bool> GetFileExistsAsync(string path) => Task.FromResult(File.Exists(Full(path)));

            public Task<DateTimeOffset> GetLastWriteTimeAsync(string path) => Task.FromResult(new DateTimeOffset(File.GetLastWriteTimeUtc(Full(path))));

            public Task<Stream> OpenFileAsync(string path, FileMode mode, FileAccess access)
            {
                return OpenFileAsync(path, mode, access, FileShare.Read);
            }

            public Task<Stream> OpenFileAsync(string path, FileMode mode, FileAccess access, FileShare share)
            {
                Directory.CreateDirectory(Path.GetDirectoryName(Full(path)));
                return Task.FromResult<Stream>(new FileStream(Full(path), mode, access, share));
            }
        }
    }

    internal sealed class AndroidDeviceInfo : DeviceInfo
    {
        readonly Size _pixels;
        readonly double _density;

        public AndroidDeviceInfo(int widthPixels, int heightPixels, double density)
        {
            _pixels = new Size(widthPixels, heightPixels);
            _density = density;
            // Orientation is set once, from the pixel sizes, with a square screen counting as
            // portrait; nothing here updates it on a configuration change.
            CurrentOrientation = heightPixels >= widthPixels ? DeviceOrientation.Portrait : DeviceOrientation.Landscape;
        }

        public override Size PixelScreenSize => _pixels;

        public override Size ScaledScreenSize => new Size(_pixels.Width / _density, _pixels.Height / _density);

        public override double ScalingFactor => _density;
    }
}
