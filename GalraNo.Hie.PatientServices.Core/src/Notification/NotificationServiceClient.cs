/*
 * Creates WCF client channels for the notification service: CreateMsmqProxy builds a fixed MSMQ
 * binding and passes it to CreateProxy, which checks its arguments, makes a new channel factory
 * for the URI, attaches any behaviors and returns a channel.
 */
using System;
using System.Net.Security;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.PatientServices.Core.Contracts;

namespace GalraNo.Hie.PatientServices.Core.Notification
{
	public class NotificationServiceClient : INotificationClient
	{
		#region Fields

		/// <summary>
		/// 1073741824 is 2^30, so the message size and the array length are each capped at 1 GiB.
		/// </summary>
		private const long MAX_MESSAGE_SIZE = 1073741824L;
		private const int MAX_ARRAY_SIZE = 1073741824;

		#endregion

		#region Operations

		public INotificationService CreateProxy(Binding binding, Uri url, params IEndpointBehavior[] behaviors)
		{
			if (binding == null)
			{
				throw new ArgumentNullException("binding");
			}
			if (url == null)
			{
				throw new ArgumentNullException("url");
			}

			var factory = new ChannelFactory<INotificationService>(binding, new EndpointAddress(url));
			// Behaviors go on the endpoint before CreateChannel, because the factory's description
			// is fixed once it opens.
			if (!behaviors.IsNullOrEmpty())
				behaviors.ForEach(factory.Endpoint.Behaviors.Add);

			return factory.CreateChannel();
		}

		public INotificationService CreateMsmqProxy(Uri url, params IEndpointBehavior[] behaviors)
		{
			return CreateProxy(GetMsmqBinding(), url, behaviors);
		}

		private static NetMsmqBinding GetMsmqBinding()
		{
			// Zero receive retries and retry cycles with Move error handling send a failing
			// message straight to the poison subqueue; transport authentication and protection are
			// off.
			var result = new NetMsmqBinding
			{
				MaxReceivedMessageSize = MAX_MESSAGE_SIZE,
				ReaderQuotas = { MaxArrayLength = MAX_ARRAY_SIZE },
				ReceiveRetryCount = 0,
				MaxRetryCycles = 0,
				RetryCycleDelay = new TimeSpan(0, 0, 5),
				ReceiveErrorHandling = ReceiveErrorHandling.Move,
				Security = { Transport = { MsmqAuthenticationMode = MsmqAuthenticationMode.None, MsmqProtectionLevel = ProtectionLevel.None } }
			};
			return result;
		}

		#endregion
	}
}
