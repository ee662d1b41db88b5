using System.Collections.Generic;

namespace IxvoLor
{
	/// <summary>
	/// Interface for Simple Cache service.
	/// </summary>
	public interface ISimpleCache
	{
		/// <summary>
		/// Removes all elements from th Simple Cache.
		/// </summary>
		void Flush();

		/// <summary>
		/// Gets the value associated to the key.
		/// </summary>
		/// <returns>The value encoded as the T type</returns>
		/// <param name="key">key to search.</param>
		/// <typeparam name="T">The 1st type parameter.</typeparam>
		T Get<T>(string key);

		/// <summary>
		/// Adds the value to the cache.
		/// </summary>
		/// <param name="key">Key for search.</param>
		/// <param name="value">Value to keep.</param>
		/// <typeparam name="T">The value type parameter.</typeparam>
		bool Add<T>(string key,T value);

		/// <summary>
		/// Gets all elements with requested in the keys.
		/// </summary>
		/// <returns>All.</returns>
		IDictionary<string,T> GetAll<T>(IEnumerable<string> keys);
		}
}
