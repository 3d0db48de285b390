/*
 * Serializable plain holder pairing a person id with a primary care provider's id and name, all as
 * strings.
 */
using System;
using GalraNo.PatientPortal.Contract;
namespace GalraNo.PatientPortal.Contract.Appointments
{
    [Serializable]
    public class PatientResponse
    {
        public string  PersonId { set; get; }

        public string PrimaryCareProviderId { set; get; }

        public string PrimaryCareProviderName { set; get; }
    }
}
