using System;

namespace IxvoLor
{
    /// <summary>
    /// Object that supports TapGestureRecognizer
    /// </summary>
	public delegate void TapEventHandler (object sender, EventArgs e);
}
