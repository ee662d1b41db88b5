/*
 * Letter case choice; Lowercase is 0 and Uppercase is 1.
 */
namespace IxvoLor {
	public enum LetterCase {
		Lowercase = 0,
		Uppercase = 1
	}
}
