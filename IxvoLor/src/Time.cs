/*
 * Timing constants whose units differ per entry, so check the unit before reuse.
 */
namespace IxvoLor
{
	public static class Time {
		public const int DailyUpdate = 12; //hours
		public const int StartupUpdate = 48; //hours
		public const int Timeout = 120; // Seconds
		public const int Updater = 1; // Seconds
		/// <summary>
		/// Milliseconds: 450000 divided by 1000 gives 450 seconds, which is 7.5 minutes.
		/// </summary>
		public const int DownloadTimeout = 450000; // 7.5 min
	}
}
