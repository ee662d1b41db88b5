// Stands for PerpetualEngine.SimpleStorage (the app's settings store): SetContext, EditGroup, Get and
// Put as the app calls them. Each group is a JSON file, "SimpleStorage.<group>.json", in the app's
// data folder: the SIMPLESTORAGE_DIR environment variable when it is set, else the Personal folder,
// where the app also keeps its database. Strings are stored as they are, other values as JSON.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.Encodings.Web;
using System.Text.Json;

namespace PerpetualEngine.Storage
{
    public class SimpleStorage
    {
        static readonly Dictionary<string, SimpleStorage> groups = new Dictionary<string, SimpleStorage>();
        static readonly JsonSerializerOptions fileFormat = new JsonSerializerOptions { WriteIndented = true, Encoder = JavaScriptEncoder.UnsafeRelaxedJsonEscaping };

        readonly string path;
        readonly Dictionary<string, string> values;

        SimpleStorage(string path)
        {
            this.path = path;
            values = File.Exists(path)
                ? JsonSerializer.Deserialize<Dictionary<string, string>>(File.ReadAllText(path))
                : new Dictionary<string, string>();
        }

        /// <summary>
        /// The Android head passes its application context, where the library finds the app's
        /// storage. Here the data folder comes from the environment (see the top of this file).
        /// </summary>
        public static void SetContext(object context)
        {
        }

        /// <summary>
        /// The store of one group; the same object for the same group and data folder.
        /// </summary>
        public static SimpleStorage EditGroup(string groupName)
        {
            var folder = Environment.GetEnvironmentVariable("SIMPLESTORAGE_DIR");
            if (string.IsNullOrEmpty(folder))
                folder = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            var path = Path.GetFullPath(Path.Combine(folder, "SimpleStorage." + groupName + ".json"));
            lock (groups)
            {
                if (!groups.TryGetValue(path, out var storage))
                {
                    storage = new SimpleStorage(path);
                    groups[path] = storage;
                }
                return storage;
            }
        }

        public T Get<T>(string key)
        {
            return Get(key, default(T));
        }

        public T Get<T>(string key, T defaultValue)
        {
            string value;
            lock (values)
            {
                if (!values.TryGetValue(key, out value))
                    return defaultValue;
            }
            if (typeof(T) == typeof(string))
                return (T)(object)value;
            return JsonSerializer.Deserialize<T>(value);
        }

        public void Put<T>(string key, T value)
        {
            Put(key, value is string text ? text : JsonSerializer.Serialize(value));
        }

        /// <summary>
        /// A null value removes the key, so Get gives its default again.
        /// </summary>
        public void Put(string key, string value)
        {
            lock (values)
            {
                if (value == null)
                    values.Remove(key);
                else
                    values[key] = value;
                Directory.CreateDirectory(Path.GetDirectoryName(path));
                File.WriteAllText(path, JsonSerializer.Serialize(values, fileFormat));
            }
        }
    }
}
