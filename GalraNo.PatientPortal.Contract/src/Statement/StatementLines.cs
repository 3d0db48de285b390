/*
 * Data contract for one line of a statement, naming its statement by Guid and carrying a line type
 * plus service date, description and money figures.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Statement
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class StatementLines : IExtensibleDataObject
    {

        
        public ExtensionDataObject ExtensionData { get; set; }

        
        /// <summary>
        /// The only data member without a Column attribute; every other member pairs its property
        /// with a snake_case column name.
        /// </summary>
        [DataMember]
        public StatementLineItemTypeEnum LineItemType { get; set; }

        [DataMember]
        [Column("statement_id")]
        public Guid StatementId { get; set; }

        [Column("date_of_service")]
        [DataMember]
        public string DateOfService { get; set; }

        [Column("cpt_desc")]
        [DataMember]
        public string DescriptionOfService { get; set; }

        /// <summary>
        /// Amount, cost and both balances are strings, so whatever text is set is serialized with
        /// no numeric check.
        /// </summary>
        [Column("amount")]
        [DataMember]
        public string Amount { get; set; }

        [DataMember]
        [Column("cost")]
        public string Cost { get; set; }

        [Column("insurance_balance")]
        [DataMember]
        public string InsuranceBalance { get; set; }

        [DataMember]
        [Column("patient_balance")]
        public string PatientBalance { get; set; }
    }
}
