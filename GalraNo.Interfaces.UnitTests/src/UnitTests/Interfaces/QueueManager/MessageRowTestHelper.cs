using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager
{
    public class MessageRowTestHelper : IMessageRow, IMessage
    {
        /// <summary>
        /// Every property starts at its default: strings null, Guids empty, dates at
        /// DateTime.MinValue.
        /// </summary>
        public MessageRowTestHelper()
        {
        }

        /// <summary>
        /// Unique identifier
        /// </summary>
        public string QueueId { get; set; }

        /// <summary>
        /// Gets and sets the practice id associate to this message.
        /// </summary>
        public string PracticeID { get; set; }

        /// <summary>
        /// Gets and sets the enterprise id associated to this message.
        /// </summary>
        public string EnterpriseID { get; set; }

        /// <summary>
        /// Gets and sets the agent name associated to this message.
        /// </summary>
        public string AgentName { get; set; }

        /// <summary>
        /// Not Used
        /// </summary>
        public string AgentType { get; set; }

        /// <summary>
        /// Not Used
        /// </summary>
        public string InternalRsp { get; set; }

        /// <summary>
        /// Not Used
        /// </summary>
        public string ExternalRsp { get; set; }

        /// <summary>
        /// Gets and sets the encounter id associated to this message.
        /// </summary>
        public Guid EncounterID { get; set; }

        /// <summary>
        /// Gets and sets the clinical id associated to this message.
        /// </summary>
        public Guid ClinicalID { get; set; }

        /// <summary>
        /// Gets and sets the master file id associated to this message.
        /// </summary>
        public string MasterFileID { get; set; }

        /// <summary>
        /// Not Used
        /// </summary>
        public string Parameters { get; set; }

        /// <summary>
        /// Gets and sets the external person id associated to this message.
        /// </summary>
        public string ExternalPersonID { get; set; }

        /// <summary>
        /// Gets and sets the last name associated to this message.
        /// </summary>
        public string LastName { get; set; }

        /// <summary>
        /// Gets and sets the first name associated to this message.
        /// </summary>
        public string FirstName { get; set; }

        /// <summary>
        /// Gets and sets the date of birth associated to this message.
        /// </summary>
        public string DateOfBirth { get; set; }

        /// <summary>
        /// Gets and sets the encounter date associated to this message.
        /// </summary>
        public DateTime EncounterDate { get; set; }

        /// <summary>
        /// Gets and sets the provider Id associated to this message.
        /// </summary>
        public Guid ProviderID { get; set; }

        /// <summary>
        /// Unused
        /// </summary>
        public Guid LocationID { get; set; }

        /// <summary>
        /// Unused
        /// </summary>
        public Guid OrderNumber { get; set; }
        
        /// <summary>
        /// Unused
        /// </summary>
        public string UfoNumber { get; set; }
        
        /// <summary>
        /// Gets and sets the filler order number associated to this message.
        /// </summary>
        public string FillerOrderNumber { get; set; }
        
        /// <summary>
        /// Unused
        /// </summary>
        public string SSN_ID { get; set; }
        
        /// <summary>
        /// Unused
        /// </summary>
        public string Activity { get; set; }
        
        /// <summary>
        /// Unused
        /// </summary>
        public string OriginalIREM { get; set; }
        
        /// <summary>
        /// Gets and sets the regenerated IRem associated to this message.
        /// </summary>
        public string ModifiedIREM { get; set; }
        
        /// <summary>
        /// Unused
        /// </summary>
        public string ExternalMessage { get; set; }
        
        /// <summary>
        /// Gets and sets the state associated to this message.
        /// </summary>
        public QueueEntryState.State State { get; set; }

        /// <summary>
        /// Gets and sets the message type associated to this message.
        /// </summary>
        public string Type { get; set; }

        /// <summary>
        /// Not Used
        /// </summary>
        public Guid PersonId { get; set; }

        /// <summary>
        /// Not Used
        /// </summary>
        public string Comments { get; set; }
    }
}
