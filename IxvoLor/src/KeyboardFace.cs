namespace IxvoLor {
	/// <summary>
	/// Defines the keyboard face to show when the TypeText control is PICKER.
	/// </summary>
	public enum KeyboardFace {
		/// <summary>
		/// Numeric values are fixed; stored or passed as ints, so don't renumber.
		/// </summary>
		Numeric = 0,
		Alpha = 1
	}
}
