/*
 * Holds one case row loaded by DataObjectReflectionHelper. Nullable property types let an empty
 * column hold null, and LoadObjects unwraps them with IsNullableType to the underlying type before
 * calling Convert.ChangeType.
 */
using GalraNo.Data;
using System;

namespace GalraNo.EMR.Contracts
{
    public class PatientCaseContract
    {
        public PatientCaseContract()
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

        [Column("casemgt_case_id")]
        public Guid CaseManagementCaseId
        {
            get;
            set;
        }

        /// <summary>
        /// Declared decimal?, so a non-empty value is converted with Convert.ChangeType to decimal
        /// once IsNullableType has unwrapped the type.
        /// </summary>
        [Column("case_num")]
        public decimal? CaseNum
        {
            get;
            set;
        }

        [Column("case_desc")]
        public string CaseDesc
        {
            get;
            set;
        }
        
        /// <summary>
        /// Kept as a string, so the value goes through GetString and gets no date conversion.
        /// </summary>
        [Column("onset_date")]
        public string OnsetDate
        {
            get;
            set;
        }
        
        [Column("employer_id")]
        public Guid? EmployerId
        {
            get;
            set;
        }

        [Column("case_status")]
        public string CaseStatus
        {
            get;
            set;
        }

        [Column("create_timestamp")]
        public ServerDateTime CreateTimestamp
        {
            get;
            set;
        }

        /// <summary>
        /// Nullable here, unlike the int time-zone columns in most other contracts.
        /// </summary>
        [Column("create_timestamp_tz")]
        public int? CreateTimestampTimeZone
        {
            get;
            set;
        }

        [Column("created_by")]
        public int CreatedBy
        {
            get;
            set;
        }
        
        /// <summary>
        /// Read with GetBooleanSafe, as LoadObjects does for every bool property.
        /// </summary>
        [Column("private_ind")]
        public bool PrivateIndicator
        {
            get;
            set;
        }
    }
}
