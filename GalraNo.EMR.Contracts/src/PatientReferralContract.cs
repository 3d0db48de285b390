/*
 * Holds one referral row. DataObjectReflectionHelper.LoadObjects fills each property from the
 * column named in its Column attribute.
 */
using System;
using GalraNo.Data;

namespace GalraNo.EMR.Contracts
{
    public class PatientReferralContract
    {
        public PatientReferralContract()
        {
        }

        [Column("enterprise_id")]
        public string EnterpriseId
        {
            get;
            set;
        }

        [Column("practice_id")]
        public string PracticeId
        {
            get;
            set;
        }

        [Column("referral_id")]
        public Guid ReferralId
        {
            get;
            set;
        }

        [Column("payer_id")]
        public Guid PayerId
        {
            get;
            set;
        }

        /// <summary>
        /// RefTo and RefBy are Guid?, so an empty ref_to or ref_by column leaves them null, unlike
        /// PayerId.
        /// </summary>
        [Column("ref_to")]
        public Guid? RefTo
        { 
            get; 
            set; 
        }

        [Column("ref_by")]
        public Guid? RefBy
        { 
            get; 
            set; 
        }

        /// <summary>
        /// GetSelectColumns follows property order, so enc_id comes after ref_by in the select
        /// list.
        /// </summary>
        [Column("enc_id")]
        public Guid EncounterId
        {
            get;
            set;
        }

        [Column("origination")]
        public string Origination
        {
            get;
            set;
        }
    }
}
