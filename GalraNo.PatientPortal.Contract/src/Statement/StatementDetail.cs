/*
 * Describes one billing statement: guarantor and remit-to addresses, account number, balance
 * figures, date, type, and practice, account and person keys, along with its line items and a
 * payment flag. Most members carry a Column tag naming their source field, but StatementLines and
 * IsPaymentEnabled carry none. ExtensionData preserves unknown elements across a read and a write.
 */
using System;
using System.Runtime.Serialization;

using GalraNo.iFX.Data.Entity;



namespace GalraNo.PatientPortal.Contract.Statement
{
	[DataContract(Namespace = "http://www.healthportal.example/PatientPortal")]
	public class StatementDetail : IExtensibleDataObject
	{
		#region IExtensibleDataObject Members

		public ExtensionDataObject ExtensionData { get; set; }

		#endregion

		[DataMember]
		[Column("statement_id")]
		public Guid StatementId { get; set; }

		[DataMember]
		[Column("guarantor_name")]
		public string GuarantorName { get; set; }

		[DataMember]
		[Column("guarantor_addr1")]
		public string GuarantorAddress { get; set; }

		[DataMember]
		[Column("guarantor_city_st_zip")]
		public string GuarantorLocation { get; set; }

		[DataMember]
		[Column("remit_name")]
		public string RemitName { get; set; }

		[DataMember]
		[Column("remit_addr1")]
		public string RemitAddress { get; set; }

		[DataMember]
		[Column("remit_city_st_zip")]
		public string RemitLocation { get; set; }

		[DataMember]
		[Column("account_nbr")]
		public string AccountNumber { get; set; }

		/// <summary>
		/// All money figures, including the days_30 to days_120 amounts, are kept as strings, so
		/// this class neither parses nor totals them. Any formatting comes from whoever fills them.
		/// </summary>
		[DataMember]
		[Column("current_balance")]
		public string CurrentBalance { get; set; }

		[DataMember]
		[Column("days_30")]
		public string Days30 { get; set; }

		[DataMember]
		[Column("days_60")]
		public string Days60 { get; set; }

		[DataMember]
		[Column("days_90")]
		public string Days90 { get; set; }

		[DataMember]
		[Column("days_120")]
		public string Days120 { get; set; }

		[DataMember]
		[Column("total_amount_due")]
		public string AmountDue { get; set; }

		/// <summary>
		/// StatementDate is tagged with the create_timestamp column, not a column named for the
		/// statement date.
		/// </summary>
		[DataMember]
		[Column("create_timestamp")]
		public DateTime StatementDate { get; set; }

		[DataMember]
		[Column("total_balance")]
		public string AmountBalance { get; set; }

		/// <summary>
		/// StatementType is serialized as a StatementTypeEnum value, so changes to that enum also
		/// change this contract.
		/// </summary>
		[DataMember]
		[Column("statement_type")]
		public StatementTypeEnum StatementType { get; set; }
        
        [DataMember]
        [Column("nx_practice_id")]
        public Guid PracticeId { get; set; }

        [DataMember]
        [Column("practice_name")]
        public string PracticeName { get; set; }

        [DataMember]
        [Column("account_id")]
        public Guid AccountId { get; set; }

        [DataMember]
        [Column("person_id")]
        public Guid PersonId { get; set; }

		[DataMember]
		public StatementLines[] StatementLines { get; set; }

        [DataMember]
        public bool IsPaymentEnabled { get; set; }
	}
}
