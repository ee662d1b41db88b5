using System.Threading.Tasks;

namespace IxvoLor
{
	/// <summary>
	/// Interface for Sound playing service
	/// </summary>
	public interface ISoundProvider
	{
		/// <summary>
		/// Requests to play a sound file
		/// </summary>
		/// <returns>Task for awaiting.</returns>
		/// <param name="fileName">The name of the sound file.</param>
		Task PlaySoundAsync(string fileName);

		/// <summary>
		/// Requests to play a click sound, name of file is provided by controller.
		/// </summary>
		/// <returns>Awaitable Task</returns>
		Task ClickSoundAsync();
	}
}
