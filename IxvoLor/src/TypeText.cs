/*
 * Text entry kinds; Picker, at 2, selects the keyboard face.
 */
namespace IxvoLor {
	public enum TypeText {
		Plain = 0,
		Password = 1,
		Picker = 2
	}
}
