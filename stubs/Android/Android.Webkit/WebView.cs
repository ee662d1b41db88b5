// Stand-in for Mono.Android's Android.Webkit.WebView, WebSettings and WebViewClient: loading a URL tells the client
// the page started, its resource loaded and the page finished, on the main thread (the device host's Post).
using System;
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

		public void LoadUrl (string url)
		{
			AndroidHost.Current.Post (() => {
				client.OnPageStarted (this, url, null);
				client.OnLoadResource (this, url);
				client.OnPageFinished (this, url);
			});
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
