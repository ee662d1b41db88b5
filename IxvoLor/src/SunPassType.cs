/*
 * The two SunPass payment modes; Replenishment is 0.
 */
namespace IxvoLor {
	public enum SunPassType {
		Replenishment = 0,
		PayDocument = 1
	}
}
