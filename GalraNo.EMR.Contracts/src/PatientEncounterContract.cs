/*
 * Holds one encounter row, the widest contract here, loaded by
 * DataObjectReflectionHelper.LoadObjects. Nullable Guid properties cover the parent encounter,
 * location, group, case and provider slots. Each timestamp is a ServerDateTime paired with its own
 * int _tz column.
 */
using GalraNo.Data;
using System;
namespace GalraNo.EMR.Contracts
{
    public class PatientEncounterContract
    {
        public PatientEncounterContract()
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

        [Column("person_id")]
        public Guid PersonId
        {
            get;
            set;
        }

        [Column("enc_id")]
        public Guid EncounterId
        {
            get;
            set;
        }

        /// <summary>
        /// Filled through GetServerDateTime. The zone value arrives through the enc_timestamp_tz
        /// column into the next property.
        /// </summary>
        [Column("enc_timestamp")]
        public ServerDateTime EncounterTimestamp
        {
            get;
            set;
        }

        [Column("enc_timestamp_tz")]
        public int EncounterTimestampTimeZone
        {
            get;
            set;
        }

        /// <summary>
        /// Declared as a plain decimal, so a non-empty value is passed to Convert.ChangeType with
        /// decimal as the target type.
        /// </summary>
        [Column("enc_nbr")]
        public decimal EncounterNumber
        {
            get;
            set;
        }

        /// <summary>
        /// For this Guid? property, IsNullableType unwraps the type to Guid before conversion. An
        /// empty column leaves it null.
        /// </summary>
        [Column("parent_enc_id")]
        public Guid? ParentEncounterId
        {
            get;
            set;
        }

        [Column("case_id")]
        public Guid CaseId
        {
            get;
            set;
        }

        /// <summary>
        /// The clinical, billable and optical flags are bool, so LoadObjects reads them with
        /// GetBooleanSafe and not the raw value.
        /// </summary>
        [Column("clinical_ind")]
        public bool ClinicalIndicator
        {
            get;
            set;
        }

        [Column("billable_ind")]
        public bool BillableIndicator
        {
            get;
            set;
        }

        [Column("optical_ind")]
        public bool OpticalIndicator
        {
            get;
            set;
        }

        [Column("location_id")]
        public Guid? LocationId
        {
            get;
            set;
        }

        /// <summary>
        /// Unlike the bool indicators above, this one is a string, so it is read with GetString and
        /// not GetBooleanSafe.
        /// </summary>
        [Column("lock_ind")]
        public string LockIndicator
        {
            get;
            set;
        }

        [Column("lock_timestamp")]
        public ServerDateTime LockTimestamp
        {
            get;
            set;
        }

        [Column("lock_timestamp_tz")]
        public int LockTimestampTimeZone
        {
            get;
            set;
        }

        [Column("billable_timestamp")]
        public ServerDateTime BillableTimestamp
        {
            get;
            set;
        }

        [Column("billable_timestamp_tz")]
        public int BillableTimestampTimeZone
        {
            get;
            set;
        }

        [Column("remarks")]
        public string Remarks
        {
            get;
            set;
        }

        /// <summary>
        /// Each of the six provider IDs is Guid?, so an empty column leaves only that slot null.
        /// </summary>
        [Column("rendering_provider_id")]
        public Guid? RenderingProviderId
        {
            get;
            set;
        }

        [Column("admit_provider_id")]
        public Guid? AdmitProviderId
        {
            get;
            set;
        }

        [Column("consult1_provider_id")]
        public Guid? Consult1ProviderId
        {
            get;
            set;
        }

        [Column("consult2_provider_id")]
        public Guid? Consult2ProviderId
        {
            get;
            set;
        }

        [Column("refer_provider_id")]
        public Guid? ReferProviderId
        {
            get;
            set;
        }

        [Column("supervisor_provider_id")]
        public Guid? SupervisorProviderId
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

        [Column("create_timestamp_tz")]
        public int CreateTimestampTimeZone
        {
            get;
            set;
        }

        /// <summary>
        /// GroupId and GroupEncounterId are both nullable, so an encounter row may have neither
        /// set.
        /// </summary>
        [Column("group_id")]
        public Guid? GroupId
        {
            get;
            set;
        }

        [Column("group_enc_id")]
        public Guid? GroupEncounterId
        {
            get;
            set;
        }

        /// <summary>
        /// Maps the same casemgt_case_id column as PatientCaseContract.CaseManagementCaseId, but is
        /// nullable here.
        /// </summary>
        [Column("casemgt_case_id")]
        public Guid? CaseManagementCaseId
        {
            get;
            set;
        }
    }
}
