using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>A drug's defaults as the medication maintenance screens edit them (med_defaults, med_hidden).</summary>
    public partial class MedicationData
    {
        public MedicationData()
        {
        }

        /// <summary>The drug of the search row with its saved defaults of that type for the enterprise.</summary>
        public MedicationData(MedSearchData medication, MedicationDefaultTypeEnum defaultType, string enterpriseId, string practiceId, int userId)
        {
            MedId = medication.MedId.ToString();
            EnterpriseId = enterpriseId;
            PracticeId = practiceId;
            MedicationDefaults defaults = MedicationDefaultsDbHelper.Instance.ReadDefaultsFromDatabase(defaultType, medication.MedId, enterpriseId);
            DefaultExists = defaults.DefaultExists;
            DefaultSig = defaults.DefaultSig;
            Quantity = defaults.Quantity;
            Refills = defaults.Refills;
            DispenseAsWritten = defaults.DispenseAsWritten;
            IsHidden = defaults.IsHidden;
            CreatedBy = defaults.DefaultExists ? defaults.CreatedBy : userId;
            ModifiedBy = defaults.DefaultExists ? defaults.ModifiedBy : userId;
            CreateTimestamp = defaults.CreateTimestamp;
            ModifyTimestamp = defaults.ModifyTimestamp;
        }

        /// <summary>Defaults are saved for the drug.</summary>
        public bool DefaultExists { get; set; }
        public string DefaultSig { get; set; }
        public bool DispenseAsWritten { get; set; }
        /// <summary>The drug is hidden from the enterprise's searches.</summary>
        public bool IsHidden { get; set; }

        /// <summary>A refill count must not be negative.</summary>
        public static bool ValidateRefills(int refills, out string errorMessage)
        {
            errorMessage = string.Empty;
            if (refills >= 0)
                return true;
            errorMessage = "The number of refills cannot be negative.";
            return false;
        }

        /// <summary>The NDCs of the drug (drug_mstr).</summary>
        public List<string> GetAllActiveNdcIds()
        {
            List<string> list = new List<string>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT ndc_id FROM drug_mstr WHERE medid = @medid AND ndc_id IS NOT NULL ORDER BY ndc_id", client,
                new SmartParam("@medid", MedId ?? string.Empty)))
            {
                foreach (SmartRow row in table)
                    list.Add(row["ndc_id"].GetString());
            }
            return list;
        }
    }
}

namespace GalraNo.EMR.Data.Medication
{
    public partial class MedicationData
    {
        /// <summary>The medication this one renews is left running (not stopped when this one is added).</summary>
        public bool SafeAutoStop { get; set; }
    }
}

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>A prescription as the controlled-substance (EPCS) sign-in checks it.</summary>
    public partial class MedicationData : IControlledSubstance
    {
        /// <summary>The prescription's id.</summary>
        public System.Guid PatientMedGuid
        {
            get { return Id; }
            set { Id = value; }
        }

        public bool IsSigned { get; set; }
    }
}

namespace GalraNo.EMR.Data.Medication
{
    /// <summary>Reads single values from the database for the medication maintenance screens (its caller creates it and reads nothing through it).</summary>
    public class SimpleDBValueLoader
    {
    }
}
