using System.Collections.Generic;
using System.ComponentModel;
using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.DrugInteraction.Model
{
    /// <summary>
    /// Model that holds drug interaction info
    /// </summary>
    public class DrugInteractionModel : IDrugInteractionModel, INotifyPropertyChanged
    {
        public List<string> ReasonList { get; set; }
        /// <summary>
        /// Filled by the caller; GetDrugInteractionData leaves it untouched, so it may still be
        /// null.
        /// </summary>
        public List<IDrugInteractionItemModel> DrugInteractionItems { get; set; }
        public bool ShowDURCancelAudit { get; set; }       
        /// <summary>
        /// This holds the DIX preference from User level to Facility level priority
        /// </summary>
        public Data.Medication.Preference.DrugInteractionPreference DIXPreferences { get; set; }
        #region INotifyPropertyChanged Members

        /// <summary>
        /// Handlers only run when OnPropertyChanged is called; the auto-properties never call it
        /// themselves.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Called when a property has been changed in the system
        /// </summary>
        /// <param name="propertyName"></param>
        public virtual void OnPropertyChanged(string propertyName)
        {
            // Copying the handler to a local first would avoid a race if another thread removes
            // the last subscriber between the check and the call.
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }

        #endregion
    }
}
