/*
 * Screen orientation; Lanscape is 0 and Portrait is 1.
 */
namespace IxvoLor {

	public enum Orientation {
		Lanscape = 0,
		Portrait = 1
	}
}
