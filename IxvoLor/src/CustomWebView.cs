/*
 * A view that carries a page address through the bindable UrlProperty, exposed as Uri, and relays
 * events to registered callbacks. RegisterAction adds a callback to one of two multicast delegates
 * chosen by WebViewAction. InvokeAction calls that delegate with a string, and Cleanup drops every
 * registered callback.
 */
using System;
using Xamarin.Forms;

namespace IxvoLor
{
    public class CustomWebView : View
    {
        public CustomWebView()
        {

        }

        public static readonly BindableProperty UrlProperty = BindableProperty.Create("Url", typeof(string), typeof(CustomWebView), null);

        public string Uri
        {
            get { return GetValue(UrlProperty) as string; }
            set
            {
                SetValue(UrlProperty, value);

            }
        }

         Action<string> touchImageAction;
         Action<string> loadFinishedAction;

        /// <summary>
        /// Callbacks combine with +=, so registering twice calls both. Any other action value is
        /// ignored.
        /// </summary>
        public void RegisterAction(Action<string> callback, WebViewAction wvAction)
        {
            switch (wvAction)
            {
                case WebViewAction.TouchedImage:
                    touchImageAction += callback;
                    break;
                case WebViewAction.OnLoadFinished:
                    loadFinishedAction += callback;
                    break;

            }
        }

        public void Cleanup()
        {
            touchImageAction = null;
            loadFinishedAction = null;
        }

        public void InvokeAction(string data, WebViewAction wvAction)
        {
            // Null data is dropped before any callback runs, and each case returns quietly when
            // nothing is registered.
            if (data == null)
            {
                return;
            }
      
            switch (wvAction)
            {
                case WebViewAction.TouchedImage:
                    if (touchImageAction == null)
                        return;
                    touchImageAction(data);
                    break;
                case WebViewAction.OnLoadFinished:

                    if (loadFinishedAction != null)
                        loadFinishedAction(data);
                    break;

            }
        }
    }
}
