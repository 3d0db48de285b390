/*
 * Presents the medication-concept level of defaults as an editable model, forwarding every
 * defaults property to MedConcept.MedDefaults and raising IsModified when a tracked setter
 * actually changes a value. The constructor builds the concept data from a search result and also
 * looks up the level-2 ETC for that result's class id, which the controller then uses to build the
 * ETC-level model. Both pieces of construction go through protected virtual factories, so a
 * derived class can override either one to supply its own data objects.
 */
using System;

using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Medications.Model
{
    public class MedMaint_EditMedConceptDefaultsModel : IMedMaint_EditMedDefaultModel
    {
        #region IMedicationDefaults Members

        public bool IsModified
        {
            get;
            set;
        }

        /// <summary>
        /// Always the inverse of DispenseAsWritten; for example DispenseAsWritten false gives
        /// GenericOkInd true.
        /// </summary>
        public bool GenericOkInd { get { return !DispenseAsWritten; }}

        /// <summary>
        /// Writes through without comparing and never marks the model modified, unlike the other
        /// setters.
        /// </summary>
        public bool DefaultExists
        {
            get { return MedConcept.MedDefaults.DefaultExists; }
            set { MedConcept.MedDefaults.DefaultExists = value; }
        }

        public bool DispenseAsWritten
        {
            get { return MedConcept.MedDefaults.DispenseAsWritten; }
            set
            {
                if (MedConcept.MedDefaults.DispenseAsWritten != value)
                {
                    MedConcept.MedDefaults.DispenseAsWritten = value;
                    IsModified = true;
                }
            }
        }

        public string Quantity
        {
            get { return MedConcept.MedDefaults.Quantity; }
            set
            {
                if (MedConcept.MedDefaults.Quantity != value)
                {
                    MedConcept.MedDefaults.Quantity = value;
                    IsModified = true;
                }
            }
        }

        public Int32 Refills
        {
            get { return MedConcept.MedDefaults.Refills; }
            set
            {
                if (MedConcept.MedDefaults.Refills != value)
                {
                    MedConcept.MedDefaults.Refills = value;
                    IsModified = true;
                }
            }
        }

        public string DefaultSig
        {
            get { return MedConcept.MedDefaults.DefaultSig; }
            set
            {
                // Equals is called on the stored value, so the current DefaultSig must be non-null
                // before this setter runs.
                if (!MedConcept.MedDefaults.DefaultSig.Equals(value))
                {
                    MedConcept.MedDefaults.DefaultSig = value;
                    IsModified = true;
                }
            }
        }

        public int CreatedBy
        {
            get { return MedConcept.MedDefaults.CreatedBy; }
            set
            {
                if (MedConcept.MedDefaults.CreatedBy != value)
                {
                    MedConcept.MedDefaults.CreatedBy = value;
                    IsModified = true;
                }
            }
        }

        public int ModifiedBy
        {
            get { return MedConcept.MedDefaults.ModifiedBy; }
            set
            {
                if (MedConcept.MedDefaults.ModifiedBy != value)
                {
                    MedConcept.MedDefaults.ModifiedBy = value;
                    IsModified = true;
                }
            }
        }

        public DateTime CreateTimestamp
        {
            get { return MedConcept.MedDefaults.CreateTimestamp; }
            set
            {
                if (MedConcept.MedDefaults.CreateTimestamp != value)
                {
                    MedConcept.MedDefaults.CreateTimestamp = value;
                    IsModified = true;
                }
            }
        }

        public DateTime ModifyTimestamp
        {
            get { return MedConcept.MedDefaults.ModifyTimestamp; }
            set
            {
                if (MedConcept.MedDefaults.ModifyTimestamp != value)
                {
                    MedConcept.MedDefaults.ModifyTimestamp = value;
                    IsModified = true;
                }
            }
        }


        #endregion IMedicationDefaults Members

        #region IMedMaint_EditMedDefaultModel Members

        public string MedicationName { get; set; }

        public string MedConceptName { get; set; }

        /// <summary>
        /// Filled by the constructor from the ETC lookup; the controller reads it to build the ETC
        /// model and treats null as no ETC.
        /// </summary>
        public IMedicationETCData ETC { get; set; }

        /// <summary>
        /// The id reported for this level is the concept's MedNameId.
        /// </summary>
        public Int32 Id { get { return MedConcept.MedNameId; } }

        public MedicationDefaultTypeEnum MedDefaultType { get { return MedicationDefaultTypeEnum.MedConcept; } }

        /// <summary>
        /// The concept level reports itself as not hideable, like the ETC level.
        /// </summary>
        public bool IsHideable { get { return false; } }

        public bool IsHidden
        { 
            get 
            {
                return MedConcept.MedDefaults.IsHidden;
            }
            set
            {
                if (MedConcept.MedDefaults.IsHidden != value)
                {
                    MedConcept.MedDefaults.IsHidden = value;
                    IsModified = true;
                }
            }
        }

        /// <summary>
        /// Only the constructor assigns this, through CreateMedConceptData, and every defaults
        /// property dereferences it.
        /// </summary>
        public MedicationConceptData MedConcept { get; private set; }
        #endregion IMedMaint_EditMedDefaultModel Members


        #region custom protected methods
        /// <summary>
        /// MedicationName is left unset here; only MedConceptName is copied, from the search
        /// result's MedName. The ETC lookup runs for every search result, whereas the
        /// medication-level model skips it for negative MedIds.
        /// </summary>
        public MedMaint_EditMedConceptDefaultsModel(MedSearchData msd, string sEnterpriseId, string sPracticeId, int iUserId)
        {
            MedConcept = CreateMedConceptData(msd, sEnterpriseId, sPracticeId, iUserId);
            MedConceptName = msd.MedName;

            ETC = CreateEtcData(msd.EnhancedTheraputicClassId);

            IsModified = false;
        }

        /// <summary>
        /// Protected virtual so a subclass can supply concept data instead of the default
        /// construction.
        /// </summary>
        protected virtual MedicationConceptData CreateMedConceptData(MedSearchData msd, string sEnterpriseId, string sPracticeId, int iUserId)
        {
            return new MedicationConceptData(msd, sEnterpriseId, sPracticeId, iUserId);
        }

        protected virtual IMedicationETCData CreateEtcData(int iEtcId)
        {
            // Fetches the level-2 ETC for the id through the shared MedicationEtcDbHelper
            // instance; whatever it returns, including null, becomes ETC.
            return MedicationEtcDbHelper.Instance.GetLevel2EtcForEtcId(iEtcId);
        }
        #endregion
    }
}
