/*
 * Renders the shared CustomWebView on Android with a native WebView and reports page events back
 * to the Forms element. The renderer builds the WebView once, with JavaScript, image loading and
 * DOM storage enabled and software layering, then loads the element's Uri whenever a new element
 * is attached. CustomWebClient turns resource loads whose URL contains "start/#" into a
 * TouchedImage action carrying the text after the first '#', and turns other finished pages into
 * OnLoadFinished. The client and JSBridge hold the renderer only through weak references, so they
 * don't keep it alive.
 */
using System;
using Android.Content;
using Android.Graphics;
using Android.Runtime;
using Android.Webkit;
using Java.Interop;
using IxvoLor;
using IxvoLor.Droid;

using WebView = Android.Webkit.WebView;
using Xamarin.Forms;
using Xamarin.Forms.Platform.Android;

[assembly: ExportRenderer(typeof(CustomWebView), typeof(CustomWebViewRenderer))]
namespace IxvoLor.Droid
{
    public class CustomWebViewRenderer : ViewRenderer<CustomWebView, Android.Webkit.WebView>
    {
        protected override void OnElementChanged(ElementChangedEventArgs<CustomWebView> e)
        {
            base.OnElementChanged(e);

            // Creates the native control only on the first call; later element changes reuse it.
            if (Control == null)
            {
                var webview = new WebView(Context)
                {
                    Settings =
                    {
                        JavaScriptEnabled = true,
                        LoadsImagesAutomatically = true,
                        DomStorageEnabled = true

                    }
                };
                webview.SetLayerType(Android.Views.LayerType.Software, null);
                webview.SetWebViewClient(new CustomWebClient(this));
                SetNativeControl(webview);
            }

            if (e.OldElement != null)
            {
                // Calls Cleanup on the detached element before the new element's Uri is loaded.
                e.OldElement.Cleanup();
            }

            if (e.NewElement != null)
            {
                Control.LoadUrl(Element.Uri);
            }
        }

        private void InjectJS(string script)
        {
            if (Control != null)
            {
                // Runs the script by loading a javascript: URL into the current page; does nothing
                // before the control exists.
                Control.LoadUrl($"javascript: {script}");
            }
        }
    }


    class CustomWebClient : WebViewClient
    {
        private readonly WeakReference<CustomWebViewRenderer> customWebViewRenderer;

        public CustomWebClient(CustomWebViewRenderer webRenderer)
        {
            customWebViewRenderer = new WeakReference<CustomWebViewRenderer>(webRenderer);
        }

        public override void OnLoadResource(WebView view, string url)
        {

            Android.Util.Log.Info("#PPM: OnLoadResource web view", url);
            if (url.Contains("start/#"))
            {
                // Example: for ".../start/#abc" the first '#' sits just before "abc", so dataId is
                // "abc"; the length argument takes everything up to the end.
                var start = url.IndexOf('#');
                var dataId = url.Substring(start + 1, url.Length - start - 1);
                
                if (customWebViewRenderer != null && customWebViewRenderer.TryGetTarget(out CustomWebViewRenderer customWebView))
                {
                    customWebView.Element.InvokeAction(dataId, WebViewAction.TouchedImage);
                }
                // Returns without calling the base method for these marker URLs; if the renderer
                // was collected, the action is dropped.
                return;
            }

            base.OnLoadResource(view, url);
        }
        public override void OnPageFinished(WebView view, string url)
        {

            if (!url.Contains("start/#") && customWebViewRenderer != null && customWebViewRenderer.TryGetTarget(out CustomWebViewRenderer customWebView))
            {
                customWebView.Element.InvokeAction("", WebViewAction.OnLoadFinished);
            }
            base.OnPageFinished(view, url);
        }

        public override void OnPageStarted(WebView view, string url, Bitmap favicon)
        {
            base.OnPageStarted(view, url, favicon);
        }


    }

    public class JSBridge : Java.Lang.Object
    {
        readonly WeakReference<CustomWebViewRenderer> customWebViewRenderer;

        public JSBridge(CustomWebViewRenderer webRenderer)
        {
            customWebViewRenderer = new WeakReference<CustomWebViewRenderer>(webRenderer);
        }

        [JavascriptInterface]
        [Export("invokeAction")]
        public void InvokeAction(string data)
        {
            if (customWebViewRenderer != null)
            {
                customWebViewRenderer.TryGetTarget(out CustomWebViewRenderer webRenderer);
            }
        }
    }
}
