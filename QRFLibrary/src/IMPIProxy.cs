/*
 * Declares the COM-visible contracts for patient lookup. IMPIProxy is the caller-facing set of
 * operations, each taking a PatientFilter and a user ID. IMPIProxyInternal repeats those
 * operations with a leading appIdentifier string and is implemented by LoopbackService and
 * QRFService. MPIProxy implements IMPIProxy and forwards each call to whichever IMPIProxyInternal
 * its Connect chose. IPatientFilter lists the criteria properties a PatientFilter carries.
 */
using System;
using System.Runtime.InteropServices;

namespace QRFLibrary
{
    [Guid("F9D86B07-3B01-4447-8397-31353602E106")]
    [ComVisible(true)]
    public interface IMPIProxy
    {
        void Connect(string webServer);
        Patient CreatePatient(PatientFilter filter, int userID);
        PatientCollection FindPatient(PatientFilter filter, int userID);
        Patient GetPatientIdentifier(PatientFilter filter, int userID);

    }

    /// <summary>
    /// Not COM-visible. Its extra first argument is filled by MPIProxy with an encrypted,
    /// Base64-encoded timestamp string.
    /// </summary>
    public interface IMPIProxyInternal
    {
        Patient CreatePatient(String appIdentifier, PatientFilter filter, int userID);
        PatientCollection FindPatient(String appIdentifier, PatientFilter filter, int userID);
        Patient GetPatientIdentifier(String appIdentifier, PatientFilter filter, int userID);
    }


    [Guid("4928C536-2F94-4593-A25A-E1BD919D8E9E")]
    [ComVisible(true)]
    public interface IPatientFilter
    {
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

        string ExternalPatientId
        {
            get;
            set;
        }

        string InternalPatientId
        {
            get;
            set;
        }

    }

}
