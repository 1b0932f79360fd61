/*
 * Contract for an object that reacts to an accepted event, using the standard event-handler
 * signature.
 */
using System;

namespace ProFi.PartsList.Interfaces
{
	internal interface IAcceptedListener
	{
		void Accepted(object sender, EventArgs e);
	}
}
