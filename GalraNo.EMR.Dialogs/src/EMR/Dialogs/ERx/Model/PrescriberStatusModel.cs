/*
 * Carries a provider's e-prescribing status as strings (site, relationship, refill settings,
 * identifiers, retail and mail-order enrollment) plus two lists of flags, and raises
 * PropertyChanged after each property set so a bound view can refresh. Every setter stores the new
 * value before raising the event, so a handler that reads the property back sees the new value.
 * Setters don't compare old and new values, so assigning the same value again still raises the
 * event. No field is given a starting value, so every property reads null until it is set.
 */
using System.Collections.Generic;
using System.ComponentModel;

namespace GalraNo.EMR.Dialogs.ERx.Model
{
    public class PrescriberStatusModel : IPrescriberStatus, INotifyPropertyChanged
    {

        private string _siteId;
        private string _relationship;
        private string _refillsGroup;
        private string _refillsCategory;
        private string _refillsErrorGroup;
        private string _spi;
        private string _npi;
        private string _providerName;

        /// <summary>
        /// Enrollment and unenrollment dates are kept as strings, so no date parsing or formatting
        /// happens here; whatever text the caller sets is passed to the view as is.
        /// </summary>
        private string _providerErxAccess;
        private string _retailStatus;
        private string _retailEnrollDate;
        private string _retailUnenrollDate;
        private string _mailOrderStatus;
        private string _mailOrderEnrollDate;
        /// <summary>
        /// The two service level lists are handed out by reference; adding, removing or changing
        /// items raises no PropertyChanged, only assigning a whole new list does.
        /// </summary>
        private List<bool> _retailServiceLevel;
        private List<bool> _mailOrderServiceLevel;

        /// <summary>
        /// Held as a string like the other status values, not as a bool, so the model puts no limit
        /// on its text.
        /// </summary>
        private string _providerHasSelfRelationship;

        public string ProviderName 
        {
            get { return _providerName; }
            set
            {
                _providerName = value;
                // The name passed must match the property name exactly; a misspelt name raises an
                // event that a binding on this property would not react to.
                OnPropertyChanged("ProviderName");
            }
        }

        public string SiteId 
        {
            get { return _siteId; }
            set
            {
                _siteId = value;
                OnPropertyChanged("SiteId");
            }
        }

        public string Relationship 
        {
            get { return _relationship; }
            set
            {
                _relationship = value;
                OnPropertyChanged("Relationship");
            }
        }

        public string ProviderHasSelfRelationship
        {
            get { return _providerHasSelfRelationship; }
            set
            {
                _providerHasSelfRelationship = value;
                OnPropertyChanged("ProviderHasSelfRelationship");
            }
        }

        public string RefillsCategory
        {
            get { return _refillsCategory; }
            set 
            {
                _refillsCategory = value;
                OnPropertyChanged("RefillsCategory"); 
            }
        }

        public string RefillsGroup 
        {
            get { return _refillsGroup; }
            set
            {
                _refillsGroup = value;
                OnPropertyChanged("RefillsGroup");
            }
        }

        public string RefillsErrorGroup 
        {
            get { return _refillsErrorGroup; }
            set
            {
                _refillsErrorGroup = value;
                OnPropertyChanged("RefillsErrorGroup");
            }
        }

        public string SPI 
        {
            get { return _spi; }
            set
            {
                _spi = value;
                OnPropertyChanged("SPI");
            }
        }

        public string NPI 
        {
            get { return _npi; }
            set
            {
                _npi = value;
                OnPropertyChanged("NPI");
            }
        }

        public string ProviderErxAccess 
        {
            get { return _providerErxAccess; }
            set
            {
                _providerErxAccess = value;
                OnPropertyChanged("ProviderErxAccess");
            }
        }

        public string RetailStatus 
        {
            get { return _retailStatus; }
            set
            {
                _retailStatus = value;
                OnPropertyChanged("RetailStatus");
            }
        }

        public string RetailEnrollDate 
        {
            get { return this._retailEnrollDate; }
            set
            {
                _retailEnrollDate = value;
                OnPropertyChanged("RetailEnrollDate");
            }
        }

        public string RetailUnenrollDate 
        {
            get { return this._retailUnenrollDate; }
            set
            {
                _retailUnenrollDate = value;
                OnPropertyChanged("RetailUnenrollDate");
            }
        }

        public string MailOrderStatus 
        {
            get { return this._mailOrderStatus; }
            set
            {
                _mailOrderStatus = value;
                OnPropertyChanged("MailOrderStatus");
            }
        }

        public string MailOrderEnrollDate 
        {
            get { return this._mailOrderEnrollDate; }
            set
            {
                _mailOrderEnrollDate = value;
                OnPropertyChanged("MailOrderEnrollDate");
            }
        }

        public List<bool> RetailServiceLevel 
        {
            get { return this._retailServiceLevel; }
            set
            {
                _retailServiceLevel = value;
                // Raised when a new list is assigned, not when the list's contents change.
                OnPropertyChanged("RetailServiceLevel");
            }
        }

        public List<bool> MailOrderServiceLevel 
        {
            get { return this._mailOrderServiceLevel; }
            set
            {
                _mailOrderServiceLevel = value;
                OnPropertyChanged("MailOrderServiceLevel");
            }
        }

        #region INotifyPropertyChanged Members

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Raises PropertyChanged with the given name; it is virtual so a subclass can add to or
        /// replace the notification.
        /// </summary>
        protected virtual void OnPropertyChanged(string propertyName)
        {
            // The null check skips raising when nothing has subscribed, because invoking an event
            // with no handlers would throw NullReferenceException.
            if(PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
        }

        #endregion
    }
}
