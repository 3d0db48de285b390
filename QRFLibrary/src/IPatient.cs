using System;
using System.Runtime.InteropServices;

namespace QRFLibrary
{
    /// <summary>
    /// COM interface of a patient entity returned by the MPI proxy (the members of Patient).
    /// </summary>
    [Guid("140C31F8-F110-4AB8-B2DD-7F8940BF6F2A")]
    [ComVisible(true)]
    public interface IPatient
    {
        string ExternalId
        {
            get;
            set;
        }

        string LastName
        {
            get;
            set;
        }

        string FirstName
        {
            get;
            set;
        }

        string MiddleName
        {
            get;
            set;
        }

        string NamePrefix
        {
            get;
            set;
        }

        string NameSuffix
        {
            get;
            set;
        }

        string Sex
        {
            get;
            set;
        }

        DateTime Birthday
        {
            get;
            set;
        }

        string SSN
        {
            get;
            set;
        }

        string MothersMaidenName
        {
            get;
            set;
        }

        string Alias
        {
            get;
            set;
        }

        string HomePhoneNumber
        {
            get;
            set;
        }

        string WorkPhoneNumber
        {
            get;
            set;
        }

        string MaritalStatus
        {
            get;
            set;
        }

        string Religion
        {
            get;
            set;
        }

        DateTime DateOfDeath
        {
            get;
            set;
        }

        string DeceasedFlag
        {
            get;
            set;
        }

        string Address1
        {
            get;
            set;
        }

        string Address2
        {
            get;
            set;
        }

        string City
        {
            get;
            set;
        }

        string State
        {
            get;
            set;
        }

        string ZipCode
        {
            get;
            set;
        }
    }
}
