namespace GalraNo.GaldaRel.Messages
{
	using GalraNo.GaldaRel.Messages.comService;
    using System;
    using GalraNo.GaldaRel.Contracts;
    using GalraNo.GaldaRel.Data;
    using GalraNo.Core.Logging;

    /// <summary>
	///	This class is used to handle incoming messages of an unknown type.
	/// </summary>
	public class UnknownMessageProcessor : MessageProcessorBase<GalraNo.GaldaRel.NGWebObject>
	{
		#region methods
		public UnknownMessageProcessor(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
			: base(ref cfg, ref msg, isPartOfBulkMessage, "Unkown Message")
		{
		}
		#endregion

		#region IMessageProcessor Methods
		/// <summary>
		/// Always returns false, so an unknown type is treated as a failed message: its attempt
		/// count goes up until it is archived and removed.
		/// </summary>
		protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			try
			{
				Logger.Warning("Unkown Message : " + MessageHeader.ToString());
				// Reports the type alone in the status message; the full header is written only to
				// the local warning log.
				SendStatusMessage("Unknown Message : " + MessageHeader.Type);
			}
			catch(Exception exp)
			{
				HandleException(exp,"ClientMessageSpecificProcessing");
			}

			return false;
		}

		protected override bool ClientProcessFileAttachment()
		{
			// Skips deserialization, because an unknown payload has no type to deserialize into.
			return true;
		}
		//This method is called before client database transaction is created
		public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
		{
			return true;
		}

		//This method is called before server database transaction is created
		public override bool PreProcessServerMessage(ClientDatabaseConnection cdb)
		{
			return true;
		}

		/// <summary>
		/// Logs a warning that a message of an unknown type was received and rejects it.
		/// </summary>
		/// <returns>always false</returns>
		protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			// send warning that we recieved a message type that we dont understand
			try
			{
				Logger.Warning("Unkown Message : " + MessageHeader.ToString());
			}
			catch(Exception exp)
			{
				HandleException(exp,"ServerMessageSpecificProcessing");
			}

			return false;
		}

		protected override bool ServerProcessFileAttachment()
		{
			return true;
		}

		#endregion
	}
}
