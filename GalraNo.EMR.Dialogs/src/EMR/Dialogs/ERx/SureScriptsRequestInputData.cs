/*
 * Holds the prescriber, patient and account values gathered for a request as plain settable
 * properties backed by private fields. Every field starts as an empty string, so a fresh instance
 * reads back empty values rather than null. The name, demographic, address and phone getters
 * return their stored value trimmed. The identifier, consent, credential and test-mode properties
 * return what was stored unchanged. HeaderFrom and PrescriberSPI fill each other: whichever is
 * assigned while the other is still empty is copied into it, so setting either one alone makes
 * both read the same.
 */
#region

using System;

#endregion

namespace GalraNo.EMR.Dialogs.ERx
{
    public class SureScriptsRequestInputData
    {
        #region Properties

        /// <summary>
        /// HeaderFrom
        /// </summary>
        public string HeaderFrom
        {
            // Trimming happens on read, not on write, so the field keeps the value exactly as
            // assigned; assigning null would make this getter throw, because Trim would then be
            // called on null.
            get { return m_HeaderFrom.Trim(); }
            set
            {
                m_HeaderFrom = value;
                // The check uses the raw, untrimmed length, so a PrescriberSPI holding only spaces
                // counts as set and is not overwritten. Example: on a new instance, setting
                // HeaderFrom to " 123 " makes PrescriberSPI read "123"; setting HeaderFrom to
                // "456" afterwards leaves PrescriberSPI at "123".
                if (m_PrescriberSPI.Length == 0) m_PrescriberSPI = m_HeaderFrom;
            }
        }

        /// <summary>
        /// PrescriberSPI
        /// </summary>
        public string PrescriberSPI
        {
            get { return m_PrescriberSPI.Trim(); }
            set
            {
                m_PrescriberSPI = value;
                // Mirror of the HeaderFrom setter: only the first of the two properties assigned
                // seeds the other, and later assignments to either one change only itself.
                if (m_HeaderFrom.Length == 0) m_HeaderFrom = m_PrescriberSPI;
            }
        }
        /// <summary>
        /// The provider's first name.
        /// </summary>
        public string PrescriberFirstName
        {
            // The prescriber name properties store into the m_Provider fields; there is no
            // separate provider name storage.
            get { return m_ProviderFirstName.Trim(); }
            set { m_ProviderFirstName = value; }
        }
        /// <summary>
        /// The provider's last name
        /// </summary>
        public string PrescriberLastName
        {
            get { return m_ProviderLastName.Trim(); }
            set { m_ProviderLastName = value; }
        }
        /// <summary>
        /// The patients first name
        /// </summary>
        public string PatientFirstName
        {
            // The patient name, gender, birth date, address and phone properties all follow the
            // same trim-on-read pattern as the prescriber names above.
            get { return m_FirstName.Trim(); }
            set { m_FirstName = value; }
        }
        /// <summary>
        /// The patients last name
        /// </summary>
        public string PatientLastName
        {
            get { return m_LastName.Trim(); }
            set { m_LastName = value; }
        }
        /// <summary>
        /// The patient's middle name
        /// </summary>
        public string PatientMiddleName
        {
            get { return m_MiddleName.Trim(); }
            set { m_MiddleName = value; }
        }
        /// <summary>
        /// The patient's gender
        /// </summary>
        public string Gender
        {
            get { return m_Gender.Trim(); }
            set { m_Gender = value; }
        }
        /// <summary>
        /// The patient's date of birthday.
        /// </summary>
        public string DateOfBirth
        {
            // The birth date is kept as text; no parsing or format check is done here, only
            // trimming on read.
            get { return m_DOB.Trim(); }
            set { m_DOB = value; }
        }
        /// <summary>
        /// The patient's street
        /// </summary>
        public string Street
        {
            get { return m_Street.Trim(); }
            set { m_Street = value;  }
        }
        /// <summary>
        /// The patient's second street
        /// </summary>
        public string Street2
        {
            get { return m_Street2.Trim(); }
            set { m_Street2 = value;  }
        }
        /// <summary>
        /// The patient's city
        /// </summary>
        public string City
        {
            get { return m_City.Trim(); }
            set { m_City = value;  }
        }
        /// <summary>
        /// The patient's state
        /// </summary>
        public string State
        {
            get { return m_State.Trim(); }
            set { m_State = value;  }
        }
        /// <summary>
        /// The patient's zip code
        /// </summary>
        public string ZipCode
        {
            get { return m_Zip.Trim(); }
            set { m_Zip = value;  }
        }
        /// <summary>
        /// The patient's phone number
        /// </summary>
        public string PhoneNumber
        {
            get { return m_Phone.Trim(); }
            set { m_Phone = value;  }
        }
        /// <summary>
        /// The patient's alternate phone number
        /// </summary>
        public string NightPhoneNumber
        {
            get { return m_NightPhone.Trim(); }
            set { m_NightPhone = value;  }
        }
        /// <summary>
        /// Consent code
        /// </summary>
        public string Consent
        {
            // From here on the getters return the field as stored, without trimming, so leading or
            // trailing spaces assigned to these values are kept.
            get { return m_Consent; }
            set { m_Consent = value; }
        }
        /// <summary>
        /// Getter/Setter for Property
        /// </summary>
        public string PracticeID
        {
            get
            {
                // PracticeID, EnterpriseID, PatientID, PrescriberID and UserID are plain
                // pass-through string properties with no validation or cross-filling.
                return m_PracticeID;
            }
            set
            {
                m_PracticeID = value;
            }
        }
        /// <summary>
        /// Getter/Setter for Property
        /// </summary>
        public string EnterpriseID
        {
            get
            {
                return m_EnterpriseID;
            }
            set
            {
                m_EnterpriseID = value;
            }
        }
        /// <summary>
        /// Getter/Setter for Property
        /// </summary>
        public string PatientID
        {
            get
            {
                return m_PatientID;
            }
            set
            {
                m_PatientID = value;
            }
        }
        /// <summary>
        /// Getter/Setter for Property
        /// </summary>
        public string PrescriberID
        {
            get
            {
                return m_PrescriberID;
            }
            set
            {
                m_PrescriberID = value;
            }
        }
        /// <summary>
        /// Getter/Setter for Property
        /// </summary>
        public string UserID
        {
            get
            {
                return m_UserID;
            }
            set
            {
                m_UserID = value;
            }
        }
        /// <summary>
        /// Getter/Setter for Property
        /// </summary>
        public string GalraNoLanteToID
        {
            get
            {
                return m_GalraNoLanteToID;
            }
            set
            {
                m_GalraNoLanteToID = value;
            }
        }
        /// <summary>
        /// Getter/Setter for Property
        /// </summary>
        public string GalraNoLanteToPassword
        {
            get
            {
                // Returned exactly as assigned, with no trimming or other transformation.
                return m_GalraNoLanteToPassword;
            }
            set
            {
                m_GalraNoLanteToPassword = value;
            }
        }
        /// <summary>
        /// Getter/Setter for Property
        /// </summary>
        public string NPI
        {
            get
            {
                return m_NPI;
            }
            set
            {
                m_NPI = value;
            }
        }
        /// <summary>
        /// Getter/Setter for Property
        /// </summary>
        public string ProviderDEANumber
        {
            get
            {
                return m_ProviderDEANumber;
            }
            set
            {
                m_ProviderDEANumber = value;
            }
        }
        /// <summary>
        /// Getter/Setter for Property
        /// </summary>
        public bool LanteToTestMode
        {
            get
            {
                // Backed by a bool field with no initializer, so it reads false until set.
                return m_LanteToTestMode;
            }
            set
            {
                m_LanteToTestMode = value;
            }
        }
        #endregion

        #region Variables

        private bool m_LanteToTestMode;
        /// <summary>
        /// The empty-string initial values matter: the trimming getters and the Length checks in
        /// the HeaderFrom and PrescriberSPI setters would throw on a null field.
        /// </summary>
        private string m_HeaderFrom = string.Empty;   
        private string m_PrescriberSPI = string.Empty;
        private string m_ProviderFirstName = string.Empty;
        private string m_ProviderLastName = string.Empty;
        private string m_FirstName = string.Empty;
        private string m_LastName = string.Empty;
        private string m_MiddleName = string.Empty;
        private string m_Gender = string.Empty;
        private string m_DOB = string.Empty;
        private string m_Street = string.Empty;
        private string m_Street2 = string.Empty;
        private string m_City = string.Empty;
        private string m_State = string.Empty;
        private string m_Zip = string.Empty;
        private string m_Phone = string.Empty;
        private string m_NightPhone = string.Empty;
        private string m_Consent = string.Empty;
        private string m_PrescriberID = string.Empty;
        private string m_PatientID = string.Empty;
        private string m_EnterpriseID = string.Empty;
        private string m_PracticeID = string.Empty;
        private string m_UserID = string.Empty;
        private string m_GalraNoLanteToID = string.Empty;
        private string m_GalraNoLanteToPassword = string.Empty;
        private string m_ProviderDEANumber = string.Empty;
        private string m_NPI = string.Empty;
        #endregion // Variables
    } // End Class
} // End Namespace
