using System.Collections.Generic;

using ImageGear.Core;

namespace ImageGear.Formats.XMP.BasicJobTicket
{
	#region ImGearXMPStructures

	/// <summary>
	/// A structure to contain JobRef information in XMP formatted metadata. 
	/// See Adobe XMP Specification Part 2: Additional Properties for XMP Sharing/Managing/Interchanging of Digital Assets at http://www.adobe.com/devnet/xmp/
	/// </summary>
	public class ImGearXMPJob : ImGearXMPStructure
	{
		/// <summary>
		/// Job namespace prefix - "http://ns.adobe.com/xap/1.0/sType/Job#
		/// </summary>
		internal const string JobNamespace			= "http://ns.adobe.com/xap/1.0/sType/Job#";

		/// <summary>
		/// Job structure - "stJob"
		/// </summary>
		internal const string JobStructure			= "stJob";

		private ImGearXMPString jobName;
		private ImGearXMPString jobId;
		private ImGearXMPString jobUrl;

		#region ImGearXMPStructure public members

		/// <summary>
		/// Constructs an empty ImGearXMPJob
		/// </summary>
		public ImGearXMPJob()
			: base()
		{
			;
		}

		/// <summary>
		/// The name of the Job, optional entry of the ImGearXMPJob
		/// </summary>
		public ImGearXMPString Name { 
			get { return this.jobName; }
			set { this.jobName = value; }
		}

		/// <summary>
		/// An identifier for the Job, optional entry of the ImGearXMPJob
		/// </summary>
		public ImGearXMPString Id { 
			get { return this.jobId; }
			set { this.jobId = value; }
		}

		/// <summary>
		/// An reference to an external job management file, optional entry of the ImGearXMPJob
		/// </summary>
		public ImGearXMPString URL { 
			get { return this.jobUrl; }
			set { this.jobUrl = value; }
		}
			
		#endregion

		#region ImGearXMPStructure overrides

		/// <summary>
		/// Job structures carry no instance ID, so this is deliberately a no-op.
		/// </summary>
		internal override void SetValueFromString(string instanceID)
		{
			return;
		}

		internal ImGearXMPJob(NameAndValue[] fields)
			: base(fields)
		{
			return;
		}

		/// <summary>
		/// Field names are matched exactly and case-sensitively; unknown names are ignored, and a
		/// repeated name keeps its last value.
		/// </summary>
		internal override void SetValues(NameAndValue[] fields)
		{
			for (int i = 0; i < fields.Length; ++i) {
				switch (fields[i].Name) {
					case "name":	this.jobName = new ImGearXMPString(fields[i].Value); break;
					case "id":		this.jobId = new ImGearXMPString(fields[i].Value); break;
					case "url":		this.jobUrl = new ImGearXMPString(fields[i].Value); break;					
				}
			}
		}

		/// <summary>
		/// Only set fields are written, in the fixed order name, id, url. With none set this
		/// returns null rather than an empty array, so an empty job has no fields at all.
		/// </summary>
		internal override NameAndValue[] GetValues()
		{
			List<NameAndValue> fields = new List<NameAndValue>();
			if (this.jobName != null) fields.Add(new NameAndValue("name", this.jobName.Value));
			if (this.jobId != null) fields.Add(new NameAndValue("id", this.jobId.Value));
			if (this.jobUrl != null) fields.Add(new NameAndValue("url", this.jobUrl.Value));
			if (fields.Count > 0) return fields.ToArray();
			else return null;
		}

		#endregion
	}

	#endregion

	/// <summary>
	/// A structure to contain Basic Job Ticket information in XMP format. 
	/// See Adobe XMP Specification Part 2: Additional Properties for XMP Sharing/Managing/Interchanging of Digital Assets at http://www.adobe.com/devnet/xmp/
	/// </summary>
	public class ImGearBasicJobTicketXMPMetadata : ImGearXMPFormatMetadata
	{
		private static string basicJobTicketNamespace = "http://ns.adobe.com/xap/1.0/bj/";
		private static string basicJobTicketPrefix = "xmpBJ";
		internal override string NamespaceURI { get { return basicJobTicketNamespace; } }
		internal override string DefaultNamespacePrefix { get { return basicJobTicketPrefix; } }

		internal ImGearBasicJobTicketXMPMetadata(ImGearMetadataTree root)
			: base(root)
		{
			;
		}

		/// <summary>
		/// Returns null when the root lacks the job ticket namespace child; the accessor is cached
		/// on the tree and replaced only if absent or of another type.
		/// </summary>
		internal static ImGearBasicJobTicketXMPMetadata GetFromRoot(ImGearMetadataTree root)
		{
			ImGearMetadataTree basicJobTicketTree = root.Children.GetTree(ImGearBasicJobTicketXMPMetadata.basicJobTicketNamespace);
			if (basicJobTicketTree != null) {
				if ((basicJobTicketTree.ExtraData == null) || !(basicJobTicketTree.ExtraData is ImGearBasicJobTicketXMPMetadata))
					basicJobTicketTree.ExtraData = new ImGearBasicJobTicketXMPMetadata(basicJobTicketTree);
				return basicJobTicketTree.ExtraData as ImGearBasicJobTicketXMPMetadata;
			}
			else
				return null;
		}

		/// <summary>
		/// Checks the name before removing, so a mismatched accessor throws and leaves the root
		/// unchanged; null removes the child only.
		/// </summary>
		internal static void SetInRoot(ImGearMetadataTree root, ImGearBasicJobTicketXMPMetadata sm)
		{
			if (sm != null && sm.MetadataTree.Name != ImGearBasicJobTicketXMPMetadata.basicJobTicketNamespace)
				ImGearException.ThrowError(ImGearErrorCodes.WRONG_METADATA_FORMAT, "Name of the metadata tree does not match the simplified accessor.");

			root.Children.Remove(ImGearBasicJobTicketXMPMetadata.basicJobTicketNamespace);
			if (sm != null)
				root.Children.Add(sm.MetadataTree);
		}

		/// <summary>
		/// Constructs empty XMP Basic Job Ticket metadata.
		/// </summary>
		public ImGearBasicJobTicketXMPMetadata()
		{ 
			;
		}

		//Simple properties named as in specification (and only properties that are not listed in XMP standard)

		/// <summary>
		/// Collection of jobs with information about automated processes
		/// that the document was a part of from document creation to this
		/// final state.
		/// </summary>
		public ImGearXMPBag<ImGearXMPJob> JobRef { 
			// JobRef can only be written; each job is stored as a stJob structure in the Job
			// namespace.
			set { this.SaveArraysBy<ImGearXMPJob>("JobRef", ImGearXMPJob.JobStructure, ImGearXMPJob.JobNamespace, value); }
		}
	}
}
