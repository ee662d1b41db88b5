using SQLite;
namespace IxvoLor
{
	/// <summary>
	/// interface for SQLite support
	/// </summary>
	public interface ISQLite
	{
		/// <summary>
		/// the platform should inmplement its SQLite connection retrieval.
		/// </summary>
		/// <returns>SQLite connection.</returns>
		SQLiteConnection GetConnection ();
	}
}
