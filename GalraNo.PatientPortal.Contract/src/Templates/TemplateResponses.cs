/*
 * Two data contracts for form templates. A template set groups a practice's named collection of
 * templates with instructions and a status. A template field describes one input control with its
 * type, validation, length, tab order, value and pick list. Neither class has logic; they carry
 * data as set.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.PatientPortal.Contract;

namespace GalraNo.PatientPortal.Contract.Templates
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class TemplateSetResponse : IExtensibleDataObject
    {
        /// <summary>
        /// Captures unrecognized incoming members, so a round trip through this class does not drop
        /// them.
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get;
            set;
        }

        [DataMember]
        public Guid TemplateSetId
        {
            get;
            set;
        }

        [DataMember]
        public Guid PracticeId
        {
            get;
            set;
        }

        [DataMember]
        public string TemplateSetName
        {
            get;
            set;
        }

        [DataMember]
        public string Instructions
        {
            get;
            set;
        }

        /// <summary>
        /// An array that stays null unless set; a null array is sent as nil, which is distinct from
        /// an empty one.
        /// </summary>
        [DataMember]
        public Template[] Templates
        {
            get;
            set;
        }

        [DataMember]
        public NextMDTemplateState TemplateSetStatus
        {
            get;
            set;
        }
    }

    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class TemplateField : IExtensibleDataObject
    {
        public ExtensionDataObject ExtensionData
        {
            get;
            set;
        }

        [DataMember]
        public Guid TemplateFieldId
        {
            get;
            set;
        }

        [DataMember]
        public string ControlName
        {
            get;
            set;
        }

        [DataMember]
        public string Style
        {
            get;
            set;
        }

        /// <summary>
        /// Plain ints with no range check, so zero or negative values pass through unchanged.
        /// </summary>
        [DataMember]
        public int FieldLength
        {
            get;
            set;
        }

        [DataMember]
        public int TabIndex
        {
            get;
            set;
        }

        [DataMember]
        public TemplateControlType ControlType
        {
            get;
            set;
        }

        [DataMember]
        public ControlValidationType ValidationType
        {
            get;
            set;
        }

        /// <summary>
        /// DisplayValue and Value are kept as two independent strings; nothing here ties one to the
        /// other.
        /// </summary>
        [DataMember]
        public string DisplayValue
        {
            get;
            set;
        }

        [DataMember]
        public string Value
        {
            get;
            set;
        }

        [DataMember]
        public string TableName
        {
            get;
            set;
        }
        [DataMember]
        public bool Checked
        {
            get;
            set;
        }

        [DataMember]
        public PickList PickList
        {
            get;
            set;
        }
        [DataMember]
        public bool Required
        {
            get;
            set;
        }
        /// <summary>
        /// Lacks a DataMember attribute, so DataContractSerializer omits it and it never leaves the
        /// local object.
        /// </summary>
        public string Picture
        {
            get;
            set;
        }
    }
}
