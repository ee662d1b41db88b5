/*
 * Contract for a multi-step registration flow. Implementers expose steps of type T, track the
 * current Steps value, and build Xamarin.Forms pages for the current, next and previous step.
 */
using System.Collections.Generic;
using Xamarin.Forms;

namespace IxvoLor {
	public interface IRegistrationController<T> {
		int StepsCount();
		ContentPage ContinueRegistration();
		List<T> StepsList();
		List<string> StepsTitlesList();
		T this[int i] { get; }
		void SaveRegistrationState();

		bool IsFirstStep { get; }
		bool IsLastStep { get; }
		Steps ActualStep { get; set; }

		ContentPage GetPage(Steps step);
		ContentPage GetActualStepPage();
		ContentPage GetNextStepPage();
		ContentPage GetBeforeStepPage();
		bool IsActual(Steps step);
	}

	/// <summary>
	/// Values run from Account as 0 to ValidateBilling as 3, in declaration order.
	/// </summary>
	public enum Steps {
		Account, Ach, Review, ValidateBilling
	}
}
