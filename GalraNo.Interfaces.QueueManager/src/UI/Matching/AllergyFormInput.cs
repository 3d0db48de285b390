/*
 * Shows the drug allergy dialog and turns the user's chosen record into an Allergy match result.
 * The shared MatchAllergySettings are applied to the dialog before it opens and read back from it
 * after it closes, on both the confirmed and the cancelled path. Any exception raised along the
 * way becomes an Error result carrying the exception's full text.
 */
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.EMR.Dialogs.Popups;
using System;
using GalraNo.EMR.Data;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.LocalUserSettings;
using GalraNo.Shared.UserSecurity;
using GalraNo.Interfaces.QueueManager.HoldingTankApplication;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    /// <summary>
    /// Provides input to matching an allergy.
    /// </summary>
    public class AllergyFormInput : IAllergyInput
    {
        private FormSetting formSetting;

        public AllergyFormInput(FormSetting formSetting)
        {
            this.formSetting = formSetting;
        }

        /// <summary>
        /// Gets an allergy for matching.
        /// </summary>
        /// <returns>A result and the Allergy that was selected.</returns>
        public AllergyInputResult GetAllergyInput()
        {
            try
            {
                var allergyForm = new DrugAllergyView();
                LocalUserSettings.LocalUserSettings.Instance.MatchAllergySettings.Apply(allergyForm);
                // Any result other than OK, such as Cancel or closing the window, is treated as a
                // cancelled match.
                if (allergyForm.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                {
                    // The settings are read back before the early return, so layout changes made
                    // in a cancelled dialog are kept as well.
                    LocalUserSettings.LocalUserSettings.Instance.MatchAllergySettings.Load(allergyForm);
                    return new AllergyInputResult() { Type = MatchInputType.Cancelled };
                }
                LocalUserSettings.LocalUserSettings.Instance.MatchAllergySettings.Load(allergyForm);

                var match = GetMatchedAllergy(allergyForm.SelectedRec);

                return new AllergyInputResult() { Type = MatchInputType.Matched, Input = match };
            }
            catch (Exception excp)
            {
                // ToString keeps the exception type, message and stack trace in the returned Error
                // text.
                return new AllergyInputResult() { Type = MatchInputType.Error, Error = excp.ToString() };
            }
        }

        /// <summary>
        /// Copies the record's identifying fields into a new Allergy object.
        /// </summary>
        private Allergy GetMatchedAllergy(DrugAllergyRecord ngRecord)
        {
            var match = new Allergy();
            match.Code = ngRecord.AllergyID;
            // The numeric type id is stored as text, so an AllergyTypeID of 12 becomes "12".
            match.TypeId = ngRecord.AllergyTypeID.ToString();
            match.TypeDescription = ngRecord.AllergyType;
            match.Desc = ngRecord.AllergyDescription;

            return match;
        }
        
    }
}
