/*
 * Extension helpers for strings, streams, Xamarin.Forms views and grids, task batches and Java
 * enumerations. They are independent static methods that share no state, except the tag table kept
 * for views. The string helpers build display text or parse with a fallback. Save copies a stream
 * to disk. ForEachAsync starts every item's task at once and serializes only the result callbacks
 * through a semaphore chosen by platform.
 */
using System;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Java.Util;
using IxvoLor;
using Xamarin.Forms;

namespace CustomExtensions
{
    public static class StringExtension
    {
        public static string Capitalize(this string value)
        {
            // The whole string is lower-cased first, so only letters that start words end up
            // upper-case: "hELLO wORLD" becomes "Hello World".
            var characters = value.ToLower().ToCharArray();
            for (int i = 0; i < characters.Length; i++)
            {
                if (i == 0 || characters[i - 1] == ' ')
                {
                    characters[i] = char.ToUpper(characters[i]);
                }
            }

            return new string(characters);
        }

        public static string FormatPhone(this string value)
        {
            // Numbers holding '*' or '#' are only trimmed, never reformatted.
            var customNumber = value.IndexOfAny(new char[] { '*', '#' }) != -1;
            if (value == " ")
                return value;

            var result = value.Trim();
            // Digits are grouped by length after trimming: "5551234" (7) becomes "555-1234",
            // "5551234567" (10) becomes "(555) 123-4567", and strings shorter than 4 or longer
            // than 10 come back unchanged.
            if (!customNumber && result.Length >= 4 && result.Length <= 10)
            {
                if (result.Length < 8)
                    result = string.Format("{0}-{1}", result.Substring(0, 3), result.Substring(3));
                else
                    result = string.Format("({0}) {1}-{2}", result.Substring(0, 3), result.Substring(3, 3), result.Substring(6));
            }
            return result;
        }

        public static string FormatAccount(this string value, int dividerSize)
        {
            // Values no longer than one group are returned as they are.
            if (value == null || value.Length <= dividerSize)
                return value;

            // The odd remainder leads and full groups follow, so "1234567" with size 3 gives "1
            // 234 567"; for "123456" the prefix is empty and TrimStart drops the leading space,
            // giving "123 456".
            var leftOver = value.Length % dividerSize;
            string result = value.Substring(0, leftOver);
            string buffer = "";
            for (var i = leftOver; i < value.Length; i++)
            {
                buffer += value[i];
                if (buffer.Length == dividerSize)
                {
                    result = result + " " + buffer;
                    buffer = "";
                }
            }

            return result.TrimStart();
        }

        public static bool IsZero(this string value)
        {
            decimal convertedValue;
            // Anything that does not parse as a decimal, null included, also counts as zero.
            return !decimal.TryParse(value, out convertedValue) || convertedValue == decimal.Zero;
        }

		public static string Md5Hash(this string value)
		{
			MD5 md5 = MD5.Create ();
			var encoding = (new UTF8Encoding ()).GetBytes (value);
			var hashed = md5.ComputeHash (encoding);
			// Gives the 16-byte digest as 32 lower-case hex characters with no separators.
			return System.BitConverter.ToString (hashed).Replace ("-", string.Empty).ToLower ();
		}

        public static int ToInt(this string value, int defaultValue = 0)
        {
            int result;
            // Any unparseable input, including null or out-of-range text, yields defaultValue.
            if (!int.TryParse(value, out result))
                return defaultValue;
            return result;
        }
    }

    public static class StreamExtension
    {
        public static string Save(this Stream inputStream, string destinationPath)
        {
            return Save(inputStream, destinationPath, true);
        }

        public static string Save(this Stream inputStream, string destinationPath, bool overwrite)
        {
            // The target directory is created when missing, so the caller can name a path that
            // does not exist yet.
            var directoryName = Path.GetDirectoryName(destinationPath);
            if (!Directory.Exists(directoryName))
                Directory.CreateDirectory(directoryName);

            var count = 0;
            // The base name comes from the original path, so suffixes do not stack: with
            // "a/pic.jpg" taken, the tries are "a/pic-0.jpg", then "a/pic-1.jpg", and so on.
            var targetWithoutExtension = Path.Combine(Path.GetDirectoryName(destinationPath), Path.GetFileNameWithoutExtension(destinationPath));
            while (!overwrite && File.Exists(destinationPath))
            {
                destinationPath = string.Format("{0}-{1}{2}", targetWithoutExtension, count++, Path.GetExtension(destinationPath));
            }

            // FileMode.Create truncates any existing file, which is what overwrite=true relies on;
            // inputStream is read from its current position and is not disposed here.
            using (var fs = new FileStream(destinationPath, FileMode.Create, FileAccess.Write))
            {
                byte[] buffer = new byte[256];
                int length = inputStream.Read(buffer, 0, 256);
                while (length > 0)
                {
                    fs.Write(buffer, 0, length);
                    length = inputStream.Read(buffer, 0, 256);
                }
            }
            // Only the file name is returned, so the caller learns which suffixed name was used.
            return Path.GetFileName(destinationPath);
        }
    }

    public static class ViewExtension
    {
        /// <summary>
        /// Weak keys let a tagged view be collected, and its tag entry goes with it.
        /// </summary>
        private static readonly ConditionalWeakTable<View, object> _tags = new ConditionalWeakTable<View, object>();

        public static void SetTag(this View view, object tag)
        {
            // A second call replaces the earlier tag instead of throwing.
            _tags.AddOrUpdate(view, tag);
        }

        public static object GetTag(this View view)
        {
            object tag;
            return _tags.TryGetValue(view, out tag) ? tag : null;
        }
    }

    /// <summary>
    /// Class Extensions.
    /// </summary>
    public static class Extensions
    {
        /// <summary>
        /// Loop over all the items, running the result actions under a SemaphoreSlim sized per platform.
        /// </summary>
        public static System.Threading.Tasks.Task ForEachAsync<TSource, TResult>(this System.Collections.Generic.IEnumerable<TSource> source, Func<TSource, System.Threading.Tasks.Task<TResult>> processTask, System.Action<TSource, TResult> resultAction)
        {
            SemaphoreSlim sema = null;
            switch (Device.RuntimePlatform)
            {
                case Device.Android:
                    sema = new SemaphoreSlim(5, 10);
                    break;
                case Device.iOS:
                    sema = new SemaphoreSlim(1);
                    break;
                case Device.UWP:
                    sema = new SemaphoreSlim(1, 5);
                    break;
            }

            // Every item's task is started at once by Select; WhenAll completes when each
            // ProcessAsync has finished.
            return System.Threading.Tasks.Task.WhenAll(source.Select(item => ProcessAsync(item, processTask, resultAction, sema)));
        }

        /// <summary>
        /// Processes the async.
        /// </summary>
        /// <param name="item">The item.</param>
        /// <param name="processTask">The process task.</param>
        /// <param name="resultAction">The result action.</param>
        private static async System.Threading.Tasks.Task ProcessAsync<TSource, TResult>(
            TSource item, Func<TSource, System.Threading.Tasks.Task<TResult>> processTask, 
            System.Action<TSource, TResult> resultAction, System.Threading.SemaphoreSlim oneAtATime)
        {
            // The work itself runs outside the semaphore; only the result callback waits for a
            // slot.
            var result = await processTask(item);
            await oneAtATime.WaitAsync();
            try
            {
                if (resultAction != null)
                    resultAction(item, result);
            }
            finally
            {
                oneAtATime.Release();
            }
        }

        /// <summary>
        /// Lazily pulls elements on each iteration; elements that are not a T come out as null.
        /// </summary>
        public static System.Collections.Generic.IEnumerable<T> GetEnumerable<T>(this IEnumeration enumeration) where T : class
        {
            while (enumeration.HasMoreElements)
            {
                yield return enumeration.NextElement() as T;
            }
        }
    }

    /// <summary>
    /// Grid extensions.
    /// </summary>
    public static class GridExtensions
    {
        /// <summary>
        /// Adds a view at a specific row and column position.
        /// </summary>
        /// <param name="gridList">The grid to add the item to.</param>
        /// <param name="view">The view to add.</param>
        public static void Add(this Grid.IGridList<View> gridList, ViewWithGridPosition view)
        {
            // The grid list takes exclusive right and bottom edges, so start plus span is passed:
            // column 1 with span 2 gives left 1, right 3.
            gridList.Add(view.View, view.Column, view.ColumnSpan + view.Column, view.Row, view.RowSpan + view.Row);
        }

    }
}
