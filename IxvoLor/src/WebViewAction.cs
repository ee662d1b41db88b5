/*
 * Web view events; TouchedImage is 0 and OnLoadFinished is 1.
 */
namespace IxvoLor {
	public enum WebViewAction {

		TouchedImage = 0,
		OnLoadFinished = 1
	}
}
