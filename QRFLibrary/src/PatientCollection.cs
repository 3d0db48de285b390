using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace QRFLibrary
{
    /// <summary>
    /// List of patients returned by FindPatient, from the QRF service or the loopback service.
    /// </summary>
    [Serializable]
    [ComVisible(true)]
    public class PatientCollection : CollectionBase
    {
        public PatientCollection()
        { }

        public Patient this[int index]
        {
            get { return (Patient)List[index]; }
            set { List[index] = value; }
        }

        public int Add(Patient patient)
        {
            return List.Add(patient);
        }
    }
}
