// Stand-in for Mono.Android's Android.Webkit.WebView, WebSettings and WebViewClient: loading a URL fetches the page
// (through the process's proxy settings), then tells the client the page started, its resource loaded and the page
// finished, on the main thread (the device host's Post). The page's links are what a person can touch.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using Android.App;
using Android.Content;
using Android.Graphics;
using Android.Runtime;
using Android.Widget;

namespace Android.Webkit
{
	[Register ("android/webkit/WebView", DoNotGenerateAcw = true)]
	public class WebView : AbsoluteLayout
	{
		WebViewClient client = new WebViewClient ();

		public WebView (Context context) : base (context)
		{
		}

		public WebSettings Settings { get; } = new WebSettings ();

		public void SetWebViewClient (WebViewClient client) => this.client = client;

		/// <summary>
		/// The links of the page shown: their text (or their image's alt text) and absolute address.
		/// </summary>
		public IReadOnlyList<KeyValuePair<string, string>> Links { get; private set; } = new KeyValuePair<string, string> [0];

		public void LoadUrl (string url)
		{
			Task.Run (() => {
				var links = Fetch (url);
				AndroidHost.Current.Post (() => {
					Links = links;
					client.OnPageStarted (this, url, null);
					client.OnLoadResource (this, url);
					client.OnPageFinished (this, url);
				});
			});
		}

		/// <summary>
		/// A touch on a link: the page's script loads the address it names, as a resource of the page shown.
		/// </summary>
		public void Touch (string url)
		{
			AndroidHost.Current.Post (() => client.OnLoadResource (this, url));
		}

		static KeyValuePair<string, string> [] Fetch (string url)
		{
			string html;
			try {
				using (var http = new HttpClient ())
					html = http.GetStringAsync (url).Result;
			} catch (AggregateException) {
				// A page that does not load shows nothing.
				return new KeyValuePair<string, string> [0];
			}
			return Regex.Matches (html, "<a\\s[^>]*href=\"([^\"]*)\"[^>]*>(.*?)</a>", RegexOptions.Singleline | RegexOptions.IgnoreCase)
				.Select (m => new KeyValuePair<string, string> (Text (m.Groups [2].Value), new Uri (new Uri (url), WebUtility.HtmlDecode (m.Groups [1].Value)).ToString ()))
				.ToArray ();
		}

		static string Text (string inner)
		{
			var text = Regex.Replace (inner, "<[^>]*>", "").Trim ();
			var alt = Regex.Match (inner, "alt=\"([^\"]*)\"", RegexOptions.IgnoreCase);
			return WebUtility.HtmlDecode (text.Length == 0 && alt.Success ? alt.Groups [1].Value : text);
		}
	}

	[Register ("android/webkit/WebSettings", DoNotGenerateAcw = true)]
	public class WebSettings : Java.Lang.Object
	{
		public bool JavaScriptEnabled { get; set; }
		public bool LoadsImagesAutomatically { get; set; }
		public bool DomStorageEnabled { get; set; }
	}

	[Register ("android/webkit/WebViewClient", DoNotGenerateAcw = true)]
	public class WebViewClient : Java.Lang.Object
	{
		public virtual void OnPageStarted (WebView view, string url, Bitmap favicon)
		{
		}

		public virtual void OnLoadResource (WebView view, string url)
		{
		}

		public virtual void OnPageFinished (WebView view, string url)
		{
		}
	}

	[AttributeUsage (AttributeTargets.Method)]
	public sealed class JavascriptInterfaceAttribute : Attribute
	{
	}
}
