/*
 * Defines a processor over the master IMH complaint collection; unlike the PRACT_IMH handler, it
 * carries no MessageProcessorClass or category attribute. Both server overrides return true. The
 * attachment override declares a file stream and an XML reader and closes each in a finally block
 * only if it was assigned.
 */
using System.Collections.Generic;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Interfaces;
using GalraNo.GaldaRel.InstantMedicalHistory;
using GalraNo.GaldaRel.ExceptionHandling;
using System.Xml.Serialization;
using System.Xml;
using System.IO;

namespace GalraNo.GaldaRel.Messages
{
	#region GaldaRel IMH Processors
	
	public class IMHSyncMasterComplaintList : MessageProcessorBase<NGWebIMHComplaintsCollection>
	{
		
		public IMHSyncMasterComplaintList(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage): base(ref cfg, ref msg, isPartOfBulkMessage, "IMH Sync Master Complaint List")
		{
		}
		
		protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			bool retVal = true;
			return retVal;
		}

		protected override bool ServerProcessFileAttachment()
		{
			bool retVal = true;
			FileStream str = null;
			XmlReader xreader = null;

			try
			{
				
			}
			finally
			{
				// The reader is closed before the stream beneath it, and both are then cleared to
				// null.
				if (xreader != null)
				{
					xreader.Close();
				}

				if (str != null)
				{
					str.Close();
				}

				xreader = null;
				str = null;
			}
			return retVal;
		}

	}
	#endregion GaldaRel IMH
}
