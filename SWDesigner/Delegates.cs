/*
 * Declares a delegate signature for change-notification handlers.
 */
using System;

namespace SWDesigner
{
	public delegate void ChangedEvent(object sender, EventArgs e);
}
