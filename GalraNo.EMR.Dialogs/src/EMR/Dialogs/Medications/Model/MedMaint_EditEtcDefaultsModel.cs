/*
 * Exposes the medication defaults held on an ETC data object as an editable model, reading and
 * writing straight through to ETC.MedDefaults rather than keeping its own copy. Most setters
 * compare the incoming value with the stored one and raise IsModified only on a real change, so
 * assigning the same value leaves the model clean. The constructor loads the defaults for the
 * given enterprise, practice and user before storing the ETC, and uses a fresh MedicationETCData
 * when none is passed.
 */
using System;

using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Medications.Model
{
    public class MedMaint_EditEtcDefaultsModel : IMedMaint_EditMedDefaultModel
    {
        #region IMedicationDefaults Members

        /// <summary>
        /// Becomes true on the first real change through a tracked setter; the constructor starts
        /// it at false and no member of this class clears it again.
        /// </summary>
        public bool IsModified { get; set; }

        public bool DispenseAsWritten
        {
            get { return ETC.MedDefaults.DispenseAsWritten; }
            set
            {
                if (ETC.MedDefaults.DispenseAsWritten != value)
                {
                    ETC.MedDefaults.DispenseAsWritten = value;
                    IsModified = true;
                }
            }
        }

        /// <summary>
        /// Derived, not stored: it is the inverse of DispenseAsWritten, so a DispenseAsWritten of
        /// true yields false here.
        /// </summary>
        public bool GenericOkInd { get { return !DispenseAsWritten; } }

        /// <summary>
        /// Unlike the other setters, this one writes through without comparing and never marks the
        /// model modified.
        /// </summary>
        public bool DefaultExists
        {
            get { return ETC.MedDefaults.DefaultExists; }
            set { ETC.MedDefaults.DefaultExists = value; }
        }

        public string Quantity
        {
            get { return ETC.MedDefaults.Quantity; }
            set
            {
                if (ETC.MedDefaults.Quantity != value)
                {
                    ETC.MedDefaults.Quantity = value;
                    IsModified = true;
                }
            }
        }

        public Int32 Refills
        {
            get { return ETC.MedDefaults.Refills; }
            set
            {
                if (ETC.MedDefaults.Refills != value)
                {
                    ETC.MedDefaults.Refills = value;
                    IsModified = true;
                }
            }
        }

        public string DefaultSig
        {
            get { return ETC.MedDefaults.DefaultSig; }
            set
            {
                // The comparison calls Equals on the stored string, so the current DefaultSig must
                // be non-null for this setter to run.
                if (!ETC.MedDefaults.DefaultSig.Equals(value))
                {
                    ETC.MedDefaults.DefaultSig = value;
                    IsModified = true;
                }
            }
        }

        public int CreatedBy
        {
            get { return ETC.MedDefaults.CreatedBy; }
            set
            {
                if (ETC.MedDefaults.CreatedBy != value)
                {
                    ETC.MedDefaults.CreatedBy = value;
                    IsModified = true;
                }
            }
        }

        public int ModifiedBy
        {
            get { return ETC.MedDefaults.ModifiedBy; }
            set
            {
                if (ETC.MedDefaults.ModifiedBy != value)
                {
                    ETC.MedDefaults.ModifiedBy = value;
                    IsModified = true;
                }
            }
        }

        public DateTime CreateTimestamp
        {
            get { return ETC.MedDefaults.CreateTimestamp; }
            set
            {
                if (ETC.MedDefaults.CreateTimestamp != value)
                {
                    ETC.MedDefaults.CreateTimestamp = value;
                    IsModified = true;
                }
            }
        }

        public DateTime ModifyTimestamp
        {
            get { return ETC.MedDefaults.ModifyTimestamp; }
            set
            {
                if (ETC.MedDefaults.ModifyTimestamp != value)
                {
                    ETC.MedDefaults.ModifyTimestamp = value;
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
        /// The model is identified by the ETC object's own Id, not by any medication id.
        /// </summary>
        public int Id { get { return ETC.Id; } }

        public MedicationDefaultTypeEnum MedDefaultType { get { return MedicationDefaultTypeEnum.MedETC; } }

        /// <summary>
        /// This level reports itself as not hideable, although IsHidden can still be read and set.
        /// </summary>
        public bool IsHideable { get { return false; } }
        public bool IsHidden
        { 
            get 
            {
                return ETC.MedDefaults.IsHidden;
            }
            set
            {
                if (ETC.MedDefaults.IsHidden != value)
                {
                    ETC.MedDefaults.IsHidden = value;
                    IsModified = true;
                }
            }
        }

        #endregion IMedMaint_EditMedDefaultModel Members

        #region custom private methods

        /// <summary>
        /// Loading happens before ETC is assigned, so every property above reads loaded defaults
        /// from the first call.
        /// </summary>
        public MedMaint_EditEtcDefaultsModel(IMedicationETCData etc, string sEnterpriseId,string sPracticeId, int iUserId)
        {
            // The parameter is already typed IMedicationETCData, so this test is false only when
            // etc is null.
            if (etc is IMedicationETCData)
            {
                etc.LoadMedDefaults(sEnterpriseId, sPracticeId, iUserId);
                ETC = etc;
            }
            else
            {
                // No LoadMedDefaults call is made on this object, so it keeps whatever defaults
                // its own constructor gives.
                ETC = new MedicationETCData();
            }

            IsModified = false;
        }

        #endregion

    }
}
