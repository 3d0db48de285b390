using GalraNo.EMR.Dialogs.ERx;

namespace GalraNo.Erx.SureScripts
{
    /// <summary>
    /// Holds the request data for an insurance eligibility check: the prescriber and patient fields
    /// plus the service date.
    /// </summary>
    public class Eligibility
    {
        private SureScriptsRequestInputData m_SSRequestInputData;

        private string m_ServiceDate;

        /// <summary>
        /// Replaced the ServiceRequest object with individual objects for each item of interest to make testing easier
        /// If markups are to be added, the class will need to be refactored and a Factory and Decorator pattern implemented
        /// </summary>
        public Eligibility(SureScriptsRequestInputData ssInputData, string ServiceDate)
        {
            m_SSRequestInputData = ssInputData;
            m_ServiceDate = ServiceDate;
        }

        public Eligibility(string PrescriberLastName,
            string PrescriberFirstName,
            string PrescriberSPI,
            string LastName,
            string FirstName,
            string Gender,
            string DOB,
            string Zip,
            string HeaderFrom,
            string ServiceDate)
        {
            // m_SSRequestInputData is never assigned in this constructor, so writing its fields
            // works only if SureScriptsRequestInputData is a value type. If it is a class, this
            // line throws NullReferenceException.
            m_SSRequestInputData.HeaderFrom = HeaderFrom;
            m_SSRequestInputData.PrescriberFirstName = PrescriberFirstName;
            m_SSRequestInputData.PrescriberLastName = PrescriberLastName;
            m_SSRequestInputData.PrescriberSPI = PrescriberSPI;
            m_SSRequestInputData.DateOfBirth = DOB;
            m_SSRequestInputData.Gender = Gender;
            m_SSRequestInputData.PatientFirstName = FirstName;
            m_SSRequestInputData.PatientLastName = LastName;
            m_SSRequestInputData.ZipCode = Zip;
            m_ServiceDate = ServiceDate;
        }
    }
}
