using System;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
	/// <summary>
	/// HL7 V3 Message Builder
	/// </summary>
	/// <remarks>
	///	HL7 Version 3 Messages for the purpose of PIX and PDQ messages 
	///	are defined in Integrating the Healthcare Enterprise (IHE) Patient 
	///	Administration Management (PAM), Patient Identifier Cross-referencing (PIX), 
	///	Patient Demographics Query (PDQ) and Retrieve Form For Data Capture (RFD) Supplements 
	///	and Trial Implementation Technical Specifications. The specifications further describe 
	///	transaction for Patient Demographics Query and Patient Identifier Cross-reference.
	/// </remarks>
	/// <seealso href="http://www.ihe.net/files/IHE_ITI_TF_Supplement_HL7V3_PAM_2007-06-19.pdf">HL7-V3 PAMF Message and Process Descriptions</seealso>
	/// <seealso href="http://www.ihe.net/files/IHE_ITI_TF_Supplement_HL7V3_PIX_2009AUG25.pdf">PIX Mapping to HL7v3</seealso>
	/// <seealso href="http://www.ihe.net/files/IHE_ITI_TF_Supplement_HL7V3_PDQ_2009AUG25.pdf">PDQ Mapping to HL7v3</seealso>
	public class Hl7V3MessageBuilder
	{
		/// <summary>
		/// The collaborators
		/// </summary>
		readonly PixV3 config;
		/// <summary>
		/// Selects which configured endpoint becomes the receiver's telecom value; fixed for the
		/// builder's lifetime.
		/// </summary>
		readonly V3Operation operation;

		/// <summary>
		/// Constructs HL7V3Message object using HL7V3 message constants
		/// </summary>
		/// <param name="config">The Pix configuration</param>
		/// <param name="operation">The V3 operation</param>
		public Hl7V3MessageBuilder(PixV3 config, V3Operation operation)
		{
			this.config = config;
			this.operation = operation;
		}

		/// <summary>
		/// Returns the value of the Url
		/// </summary>
		/// <returns>The value of the Url</returns>
		private string GetTelValue()
		{
			// Each operation reads its own section of the configuration; a null section for the
			// chosen operation throws a NullReferenceException here.
			switch (operation)
			{
				case V3Operation.PatientFeed:
					return config.PatientFeed.PatientFeedUri.ToString();
				case V3Operation.Pdq:
					return config.Pdq.PdqUri.ToString();
				case V3Operation.Pix:
					return config.PixQuery.PixQueryUri.ToString();
				default:
					// Thrown only for a value outside the three declared operations, such as a
					// cast integer.
					throw new ArgumentOutOfRangeException("operation");
			}
		}

		/// <summary>
		/// Builds the device.
		/// </summary>
		/// <param name="receiver">if set to <c>true</c> [receiver].</param>
		/// <returns></returns>
		private MCCI_MT000100UV01Device BuildDevice(bool receiver)
		{
			var messageHeader = config.MessageHeader;
			// The same header supplies both ends; the flag picks Receiving or Sending for both the
			// name and the facility.
			var appName = receiver ? messageHeader.Receiving.ApplicationName : messageHeader.Sending.ApplicationName;
			var appFacility = receiver? messageHeader.Receiving.Facility : messageHeader.Sending.Facility;
			
			// Only the receiver device carries a telecom entry; the sender's telecom stays null.
			var senderReceiverDevice = new MCCI_MT000100UV01Device
			{
				classCode = EntityClassDevice.DEV,
				determinerCode = "INSTANCE",
				id = new[] { new II { root = appName } },
				telecom = receiver ? new TEL{value = GetTelValue() }.AsArray() : null
			};
			// The agent and organization are added only when a facility is configured, so an empty
			// facility produces a device with an id alone.
			if (!appFacility.IsNullOrEmpty())
				senderReceiverDevice.asAgent = new MCCI_MT000100UV01Agent
				{
					classCode = "AGNT",
					representedOrganization = new MCCI_MT000100UV01Organization
					{
						classCode = "ORG",
						determinerCode = "INSTANCE",
						id = new[] { new II { root = appFacility } },
						notificationParty = null
					}
				};
			return senderReceiverDevice;
		}

		/// <summary>
		/// Builds the receiver.
		/// </summary>
		/// <returns></returns>
		public MCCI_MT000100UV01Receiver BuildReceiver()
		{
			return new MCCI_MT000100UV01Receiver
			{
				typeCode = CommunicationFunctionType.RCV,
				device = this.BuildDevice(true)
			};
		}

		/// <summary>
		/// Builds the sender.
		/// </summary>
		/// <returns></returns>
		public MCCI_MT000100UV01Sender BuildSender()
		{
			return new MCCI_MT000100UV01Sender
			{
				typeCode = CommunicationFunctionType.SND,
				device = this.BuildDevice(false)
			};
		}

		/// <summary>
		/// Builds the transmission wrapper.
		/// </summary>
		/// <param name="messageId">The message id.</param>
		/// <returns></returns>
		public T BuildTransmissionWrapper<T>(string messageId) where T : IHl7Message, new()
		{
			//HL7 v3 defines Transmission Wrapper as the top-level structure 
			//to transmit messages related to a ‘Presentation of What’ â order Mood. 
			//This wrapper is an unchangeable interface that carries instances of data and control information
			//conveyed in its four principal components-
			//    1)Control (e.g., sender and receiver identification and message id)
			//    2)Control Act Wrapper
			//    3)Processing and Acknowledgement instructions
			//    4)Interaction Payload
			var response = new T { id = new II { root = messageId }, creationTime = new TS { value = DateTime.Now.ToString("yyyyMMddHHmmss") }, interactionId = new II { root = "2.16.840.1.113883.1.6", extension = typeof(T).Name } };

			// Processing code P and processing mode T are fixed for every message this builder
			// wraps.
			response.processingCode = new CS { code = "P" };
			response.processingModeCode = new CS { code = "T" };
			//Always Send an Ack Message for Every protocol flow 
			response.acceptAckCode = new CS { code = "AL" };

			//Data Exchange
			response.Receiver = this.BuildReceiver().AsArray<IHl7Receiver>();
			// Receiver is wrapped as a one-element array while Sender is a single object, matching
			// the shapes of the message interface.
			response.Sender = this.BuildSender();

			return response;
		}

		/// <summary>
		/// The V3 operation to apply
		/// </summary>
		public enum V3Operation
		{
			/// <summary>
			/// Order matters only to callers that store or cast the numeric value; GetTelValue maps
			/// by name.
			/// </summary>
			PatientFeed,
			Pdq,
			Pix
		}
	}
}
