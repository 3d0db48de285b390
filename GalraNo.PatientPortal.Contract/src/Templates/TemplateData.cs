/*
 * Carries a template's fields as an array of TemplateFieldData, a demographic-template flag, the
 * template set member id and a current NextMDTemplateState.
 */
using System;
using System.Net.Mail;

using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Templates
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class TemplateData : IExtensibleDataObject
    {
        /// <summary>
        /// Preserves unknown members across round trips.
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get;
            set;
        }

        [DataMember]
        public bool IsDemographicTemplate
        {
            get;
            set;
        }

        /// <summary>
        /// When absent from a message this stays null rather than an empty array.
        /// </summary>
        [DataMember]
        public TemplateFieldData[] Fields
        {
            get;
            set;
        }
        [DataMember]
        public Guid TemplateSetMemberId
        {
            get;
            set;
        }

        [DataMember]
        public NextMDTemplateState CurrentState
        {
            get;
            set;
        }
    }
}
