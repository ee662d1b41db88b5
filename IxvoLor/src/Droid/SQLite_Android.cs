/*
 * Opens a new SQLite connection on each call to the database file in the app's personal folder,
 * creating the file if it is missing.
 */
using System;
using System.IO;
using SQLite;
using Xamarin.Forms;

[assembly: Xamarin.Forms.Dependency(typeof(IxvoLor.Droid.SQLite_Android))]
namespace IxvoLor.Droid
{
    public class SQLite_Android : ISQLite
    {
        public SQLite_Android()
        {
        }

        public SQLiteConnection GetConnection()
        {
			string documentsPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal); // Documents folder
			
			var path = Path.Combine(documentsPath, Database.DatabaseName);
            // The final true makes sqlite-net store DateTime values as ticks.
            return new SQLiteConnection(path, SQLiteOpenFlags.ReadWrite | SQLiteOpenFlags.Create | SQLiteOpenFlags.NoMutex | SQLiteOpenFlags.SharedCache | SQLiteOpenFlags.ProtectionNone, true);
        }
    }
}
