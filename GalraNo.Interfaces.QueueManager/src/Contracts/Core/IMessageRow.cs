/*
 * Extends IMessage with the full set of columns for one interface queue row: enterprise and
 * practice ids, agent name and type, internal and external responses, encounter, clinical,
 * provider, location and order Guids, patient name, birth date and external ids, order numbers,
 * SSN id and activity. Every member can be both read and written.
 */
using System;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.QueueManager.Contracts.Core
{
	public interface IMessageRow : IMessage
	{
        /// <summary>
        /// Redeclares QueueId with a setter and hides IMessage.QueueId; a single public read-write
        /// property satisfies both, but callers holding the object as an IMessage see only the
        /// getter.
        /// </summary>
        string QueueId 
        { 
            get;
            set;
        }

        string PracticeID 
        { 
            get;
            set;
        }

        string EnterpriseID 
        { 
            get;
            set;
        }

        string AgentName 
        { 
            get;
            set;
        }

        string AgentType 
        { 
            get;
            set;
        }

        string InternalRsp 
        { 
            get;
            set;
        }

        string ExternalRsp 
        { 
            get;
            set;
        }

        Guid EncounterID 
        { 
            get;
            set;
        }

        Guid ClinicalID 
        { 
            get;
            set;
        }

        string MasterFileID 
        { 
            get;
            set;
        }

        string Parameters 
        { 
            get;
            set;
        }

        string ExternalPersonID 
        { 
            get;
            set;
        }

        string LastName 
        { 
            get;
            set;
        }

        string FirstName 
        { 
            get;
            set;
        }

        /// <summary>
        /// DateOfBirth is stored as a string, unlike EncounterDate, which is a DateTime.
        /// </summary>
        string DateOfBirth 
        { 
            get;
            set;
        }

        DateTime EncounterDate 
        { 
            get;
            set;
        }

        Guid ProviderID 
        { 
            get;
            set;
        }

        Guid LocationID 
        { 
            get;
            set;
        }

        /// <summary>
        /// OrderNumber is a Guid, whereas UfoNumber and FillerOrderNumber are strings.
        /// </summary>
        Guid OrderNumber 
        { 
            get;
            set;
        }

        string UfoNumber 
        { 
            get;
            set;
        }

        string FillerOrderNumber 
        { 
            get;
            set;
        }
        
        string SSN_ID 
        { 
            get;
            set;
        }

        string Activity
        {
            get;
            set;
        }

	}
}
