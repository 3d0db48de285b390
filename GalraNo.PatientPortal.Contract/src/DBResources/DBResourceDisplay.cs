/*
 * Serializable contract describing one localized UI resource string and its review state, written
 * under the PatientPortal namespace. It implements IExtensibleDataObject, so members sent by a
 * newer contract version that this class does not declare are kept in ExtensionData and written
 * back out when the object is serialized again. Per-resource fields and aggregate count fields sit
 * together in one type.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.DBResources
{
	#region ResourceDisplay
	
	/// <summary>
	/// For UI Display
	/// </summary>
	[DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public class DBResourceDisplay : IExtensibleDataObject
	{
		/// <summary>
		/// The serializer fills this with unknown incoming members; replacing or clearing it drops
		/// them on the next write.
		/// </summary>
		ExtensionDataObject extensionDataValue;
		public ExtensionDataObject ExtensionData
		{
			get
			{
				return extensionDataValue;
			}
			set
			{
				extensionDataValue = value;
			}
		}

		[DataMember]
		public string Culture{get;set;}
        [DataMember]
		public string Language{get;set;}
        [DataMember]
		public Guid ResourceId{get;set;}
        [DataMember]
		public string ResourceName{get;set;}
        [DataMember]
		public string ResourceValue{get;set;}
        [DataMember]
		public string DefaultResourceValue{get;set;}
        [DataMember]
		public string Comments{get;set;}
        [DataMember]
		public string PageName{get;set;}
        /// <summary>
        /// A single character code; its meaning is not defined here.
        /// </summary>
        [DataMember]
		public char Status{get;set;}
        [DataMember]
		public bool Overridden{get;set;}
        [DataMember]
		public bool HumanReviewReqd{get;set;}
        /// <summary>
        /// These totals sit beside the single-resource fields, and nothing in this class keeps them
        /// consistent with each other.
        /// </summary>
        [DataMember]
		public int RecordCount{get;set;}
        [DataMember]
		public int OverrideCount{get;set;}
		[DataMember]
		public int HumanReviewRequiredCount {get;set;}
		[DataMember]
		public int HumanTranslatedCount {get;set;}
		[DataMember]
		public int MachineTranslatedCount {get;set;}
		[DataMember]
		public int TranslationRequiredCount {get;set;}
	}
	#endregion	
}
