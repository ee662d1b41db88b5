/*
 * Writes info entries to the Android log, using the caller's member name and line as the tag. The
 * caller's file path is appended to the message, and all three are filled in automatically at the
 * call site.
 */
using Android.Util;
using IxvoLor;
using IxvoLor.Droid;
using Xamarin.Forms;

[assembly: Dependency(typeof(Log_Android))]
namespace IxvoLor.Droid
{
    class Log_Android : ILog
    {
        public void Info(string message, [System.Runtime.CompilerServices.CallerMemberName] string tag = "", [System.Runtime.CompilerServices.CallerLineNumber] int line = 0, [System.Runtime.CompilerServices.CallerFilePath] string path = "")
        {
            Android.Util.Log.Info($"Tag:{tag} Line:{line}", "#PPM:" + message + " File:" + path);
        }
    }
}
