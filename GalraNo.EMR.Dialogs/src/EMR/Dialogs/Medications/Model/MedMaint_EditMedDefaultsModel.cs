/*
 * Presents a single medication's defaults as the level-3 editable model, reading and writing
 * properties directly on a MedicationData built from a search result. Setters raise IsModified
 * only when the new value differs from the stored one. The constructor fills MedicationName and
 * MedConceptName from the search result and fetches the level-2 ETC only for non-negative
 * medication ids, leaving ETC null otherwise; the controller relies on that null to decide how to
 * build the ETC-level model. It is the only one of the three defaults models that reports itself
 * hideable.
 */
using System;

using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Medications.Model
{
    public class MedMaint_EditMedDefaultsModel : IMedMaint_EditMedDefaultModel
    {
        #region IMedicationDefaults Members

        /// <summary>
        /// Set true by the tracked setters and started at false by the constructor; nothing in this
        /// class clears it afterwards.
        /// </summary>
        public bool IsModified { get; set; }

        /// <summary>
        /// Writes through without comparing and never marks the model modified.
        /// </summary>
        public bool DefaultExists
        {
            get { return Medication.DefaultExists; }
            set
            {
                Medication.DefaultExists = value;
            }
        }

        public bool DispenseAsWritten
        {
            get { return Medication.DispenseAsWritten; }
            set
            {
                if (Medication.DispenseAsWritten != value)
                {
                    Medication.DispenseAsWritten = value;
                    IsModified = true;
                }
            }
        }

        /// <summary>
        /// Derived from DispenseAsWritten: true there gives false here, and false gives true.
        /// </summary>
        public bool GenericOkInd { get { return !DispenseAsWritten; } }

        public string Quantity
        {
            get { return Medication.Quantity; }
            set
            {
                if (Medication.Quantity != value)
                {
                    Medication.Quantity = value;
                    IsModified = true;
                }
            }
        }

        public Int32 Refills
        {
            get { return Medication.Refills; }
            set
            {
                if (Medication.Refills != value)
                {
                    Medication.Refills = value;
                    IsModified = true;
                }
            }
        }

        public string DefaultSig
        {
            get { return Medication.DefaultSig; }
            set
            {
                // Equals is called on the stored string, so Medication.DefaultSig must be non-null
                // when this setter runs.
                if (!Medication.DefaultSig.Equals(value))
                {
                    Medication.DefaultSig = value;
                    IsModified = true;
                }
            }
        }

        public Int32 CreatedBy
        {
            get { return Medication.CreatedBy; }
            set
            {
                if (Medication.CreatedBy != value)
                {
                    Medication.CreatedBy = value;
                    IsModified = true;
                }
            }
        }

        public Int32 ModifiedBy
        {
            get { return Medication.ModifiedBy; }
            set
            {
                if (Medication.ModifiedBy != value)
                {
                    Medication.ModifiedBy = value;
                    IsModified = true;
                }
            }
        }


        public DateTime CreateTimestamp
        {
            get { return Medication.CreateTimestamp; }
            set
            {
                if (Medication.CreateTimestamp != value)
                {
                    Medication.CreateTimestamp = value;
                    IsModified = true;
                }
            }
        }

        public DateTime ModifyTimestamp
        {
            get { return Medication.ModifyTimestamp; }
            set
            {
                if (Medication.ModifyTimestamp != value)
                {
                    Medication.ModifyTimestamp = value;
                    IsModified = true;
                }
            }
        }

        #endregion IMedicationDefaults Members

        #region IMedMaint_EditMedDefaultModel Members

        public string MedicationName { get; set; }

        public string MedConceptName { get; set; }

        public IMedicationETCData ETC { get; set; }

        /// <summary>
        /// Medication.MedId is converted with Convert.ToInt32; the controller passes this value as
        /// the medication id to the editor it gets from GetStateDeaPresenter.
        /// </summary>
        public int Id { get { return Convert.ToInt32(Medication.MedId); } }

        public MedicationDefaultTypeEnum MedDefaultType { get { return MedicationDefaultTypeEnum.MedData; } }

        /// <summary>
        /// Returns true, in contrast to the ETC and concept models, which both return false.
        /// </summary>
        public bool IsHideable { get { return true; } }
        public bool IsHidden
        { 
            get 
            {
                return Medication.IsHidden;
            }
            set
            {
                if (Medication.IsHidden != value)
                {
                    Medication.IsHidden = value;
                    IsModified = true;
                }
            }
        }




        /// <summary>
        /// Assigned only in the constructor through CreateMedicationData; every defaults property
        /// dereferences it.
        /// </summary>
        public MedicationData Medication { get; private set; }

        #endregion IMedMaint_EditMedDefaultModel Members

        #region  protected methods
        public MedMaint_EditMedDefaultsModel(MedSearchData msd, string sEnterpriseId, string sPracticeId, int iUserId)
        {
            Medication = CreateMedicationData(msd, sEnterpriseId, sPracticeId, iUserId);
            MedicationName = msd.FullMedName;

            MedConceptName = msd.MedName;
            // A negative MedId skips the ETC lookup so ETC stays null; for example MedId -1 leaves
            // ETC null while MedId 0 still performs the lookup.
            if (msd.MedId >= 0)
            {
                ETC = CreateEtcData(msd.EnhancedTheraputicClassId);
            }

            IsModified = false;
        }

        /// <summary>
        /// Tags the new MedicationData with MedData as its default type; protected virtual so a
        /// subclass can substitute the data object.
        /// </summary>
        protected virtual MedicationData CreateMedicationData( MedSearchData msd, string sEnterpriseId, string sPracticeId, int iUserId)
        {
            return new MedicationData(msd, MedicationDefaultTypeEnum.MedData, sEnterpriseId, sPracticeId, iUserId);
        }

        /// <summary>
        /// Same level-2 lookup as the concept model, through the shared MedicationEtcDbHelper
        /// instance.
        /// </summary>
        protected virtual IMedicationETCData CreateEtcData(int iEtcId)
        {
            return MedicationEtcDbHelper.Instance.GetLevel2EtcForEtcId(iEtcId);
        }

#endregion
    }
}
