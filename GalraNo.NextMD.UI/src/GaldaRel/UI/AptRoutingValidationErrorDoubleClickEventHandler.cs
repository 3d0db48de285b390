namespace GalraNo.GaldaRel.UI
{
	using System;

	/// <summary>
	/// Represents the method that will handle and Appointment Routing Validation Error DataGrid Double-Click event.
	/// </summary>
	internal delegate void AptRoutingValidationErrorDoubleClickEventHandler(object sender, AptRoutingValidationErrorDoubleClickEventArgs e);
}
