/*
 * Caller attributes fill in the tag, line and path automatically unless a caller passes them
 * explicitly.
 */
using System.Runtime.CompilerServices;

namespace IxvoLor
{
    public interface ILog
    {
        void Info(string message, [CallerMemberName] string tag = "",
            [CallerLineNumber] int line = 0, [CallerFilePath] string path = "");
    }
}
