/*
 * Data contract for one practice as shown in the portal. Column attributes map it onto practice
 * columns: id, name, welcome message, contact information, sort sequence, account setting, sender
 * email address and enrollment status. Each property is also a serialized DataMember.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;


namespace GalraNo.PatientPortal.Contract.MasterData
{
	[DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public class Practice
	{
		[Column("nx_practice_id")]
		[DataMember]
		public Guid PracticeId { get; set; }

		[DataMember]
		[Column("practice_name")]
		public string PracticeName { get; set; }

		[Column("welcome_msg")]
		[DataMember]
		public string WelcomeMessage { get; set; }

		[Column("contact_info")]
		[DataMember]
		public string ContactInfo { get; set; }

		[Column("sequence_no")]
		[DataMember]
		public int SequenceNo { get; set; }

		[Column("account_setting_id")]
		[DataMember]
		public string AccountSettingId { get; set; }

		/// <summary>
		/// EmailAddress reads the from_email_address column, so the property name does not match
		/// the database field.
		/// </summary>
		[DataMember]
		[Column("from_email_address")]
		public string EmailAddress { get; set; }

		[Column("enrollment_status")]
		[DataMember]
		public int EnrollmentStatus { get; set; }

	}
}
