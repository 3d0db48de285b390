/*
 * Carries the outcome of an SSO enrollment as a data contract: a patient record on success or an
 * error message on failure. Each constructor that takes an argument sets one of the two and leaves
 * the other null, and the parameterless one leaves both null.
 */
using System;
using System.Runtime.Serialization;

using GalraNo.NextMD.Practice;

namespace GalraNo.NextMD.FootHold.Contracts
{
    /// <summary>
    /// Its CLR namespace, GalraNo.NextMD.FootHold.Contracts, sets its default wire namespace.
    /// </summary>
    [DataContract]
    public class SSOEnrollResultContract
    {
        [DataMember]
        public GalraNo.NextMD.Practice.NextMDPatient Data { get; set; }

        [DataMember]
        public string ErrorMessage { get; set; }

        public SSOEnrollResultContract()
        {
            this.Data = null;
            this.ErrorMessage = null;
        }

        public SSOEnrollResultContract(GalraNo.NextMD.Practice.NextMDPatient data)
        {
            this.Data = data;
            this.ErrorMessage = null;
        }

        public SSOEnrollResultContract(String errorMsg)
        {
            this.Data = null;
            this.ErrorMessage = errorMsg;
        }
    }
}
