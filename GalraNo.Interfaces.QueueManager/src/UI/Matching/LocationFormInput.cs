using System;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.LocalUserSettings;

namespace GalraNo.Interfaces.QueueManager.UI.Matching
{
    /// <summary>
    /// Provides input to matching a location.
    /// </summary>
    public class LocationFormInput : ILocationInput
    {
        private FormSetting formSetting;

        public LocationFormInput(FormSetting formSetting)
        {
            this.formSetting = formSetting;
        }

        /// <summary>
        /// Gets a location for matching.
        /// </summary>
        /// <returns>A result and the Location that was entered.</returns>
        public LocationInputResult GetLocationInput()
        {
            MatchLocationForm locationForm = new MatchLocationForm();
            // The settings are applied before the dialog opens, so the last size and position are
            // restored.
            locationForm.FormSettings = this.formSetting;
            if (locationForm.ShowDialog() != System.Windows.Forms.DialogResult.OK)
            {
                return new LocationInputResult() { Type = MatchInputType.Cancelled };
            }

            // Matched carries the selected id, which stays empty if the dialog closed with OK
            // while nothing was selected.
            return new LocationInputResult() { Type = MatchInputType.Matched, Input = locationForm.SelectedLocationID };
        }
    }
}
