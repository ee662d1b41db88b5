using System;
namespace IxvoLor{

	/// <summary>
	/// Interface for asynchronous timer, determines when the current session has expired
	/// </summary>
	public interface ITimer{

		/// <summary>
		/// Return current time value
		/// </summary>
		DateTime Current ();

		/// <summary>
		/// Reset for new session
		/// </summary>
		void Reset ();

		/// <summary>
		/// Sets session as expired, forces login
		/// </summary>
		void Expire ();
	}

}
