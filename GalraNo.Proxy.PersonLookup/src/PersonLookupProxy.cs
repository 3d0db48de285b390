/*
 * Implements the person lookup contract on the client side by handing every call to the inherited
 * Invoke, with the operation named by a string equal to the method's own name and the single
 * argument passed along, if any. The channel is opened in the constructor.
 */
using System;
using System.Collections.Generic;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Proxy;
using GalraNo.Contract.PersonLookup;

namespace GalraNo.Proxy.PersonLookup
{
    public class PersonLookupProxy : IntranetProxyBase<IPersonLookupManager>, IPersonLookupManager
    {
        /// <summary>
        /// Passes null credentials on to the two-argument constructor.
        /// </summary>
        public PersonLookupProxy(string baseAddress) : this(baseAddress, null) { }
        
        /// <summary>
        /// OpenChannel runs here, so it has already run before any lookup method can be called on
        /// the instance.
        /// </summary>
        public PersonLookupProxy(string baseAddress, ServerCredentials credentials)
        {
            OpenChannel(baseAddress, credentials);
        }

        public IEnumerable<LookupResult> Find(FilterCriteria criteria)
        {
            return Invoke<IEnumerable<LookupResult>>("Find", criteria);
        }

        public IEnumerable<LookupResult> FindBySSN(string ssn)
        {
            return Invoke<IEnumerable<LookupResult>>("FindBySSN", ssn);
        }

        public IEnumerable<LookupResult> FindByHomePhone(string homePhone)
        {
            return Invoke<IEnumerable<LookupResult>>("FindByHomePhone", homePhone);
        }

        /// <summary>
        /// Unlike Find, FindBySSN and FindByHomePhone, this and the following identifier lookups
        /// return a single result, not a sequence.
        /// </summary>
        public LookupResult FindByMedicalRecordNumber(string medicalRecordNumber)
        {
            return Invoke<LookupResult>("FindByMedicalRecordNumber", medicalRecordNumber);
        }

        public LookupResult FindByPersonNumber(string personNumber)
        {
            return Invoke<LookupResult>("FindByPersonNumber", personNumber);
        }

        public LookupResult FindByOtherId(string otherId)
        {
            return Invoke<LookupResult>("FindByOtherId", otherId);
        }
        public LookupResult FindByEncounterNumber(Int32 encounterNumber)
        {
            return Invoke<LookupResult>("FindByEncounterNumber", encounterNumber);
        }

        /// <summary>
        /// The only operation invoked with no argument.
        /// </summary>
        public PersonLookUpDisplay GetSettings()
        {
            return Invoke<PersonLookUpDisplay>("GetSettings");
        }
    }
}
