using System;
using Android.Runtime;

namespace Telterix.Aidlservice.Jiuiv5
{
	// Metadata.xml XPath interface reference: path="/api/package[@name='telterix.aidlservice.jiuiv5']/interface[@name='ICallback']"
	/// <summary>
	/// The callback the service methods take as their last argument. The Java name is the one their JNI signatures
	/// give (Lwoyou/aidlservice/jiuiv5/ICallback;).
	/// </summary>
	[global::Android.Runtime.Register ("woyou/aidlservice/jiuiv5/ICallback", DoNotGenerateAcw=true)]
	public interface ICallback : global::Android.OS.IInterface {
	}
}
