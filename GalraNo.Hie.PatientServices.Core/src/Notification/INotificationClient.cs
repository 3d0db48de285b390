/*
 * Abstracts creating INotificationService channels to a URI, either over a binding the caller
 * gives or over MSMQ, with optional endpoint behaviors attached.
 */
using System;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using GalraNo.Hie.PatientServices.Core.Contracts;

namespace GalraNo.Hie.PatientServices.Core.Notification
{
	/// <summary>
	/// Client for Notification Service
	/// </summary>
	public interface INotificationClient
	{
        INotificationService CreateProxy(Binding binding, Uri url, params IEndpointBehavior[] behaviors);

		INotificationService CreateMsmqProxy(Uri url, params IEndpointBehavior[] behaviors);
	}
}
