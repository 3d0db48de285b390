/*
 * Carries one account's sign-in data for export: user name, password, a security question id with
 * its answer, and a forgotten-password question with its answer, all as plain data contract
 * members.
 */
using System;
using System.Net.Mail;

using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Export
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class AccountExport : IExtensibleDataObject
    {
        /// <summary>
        /// Extension data
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            // Keeps members unknown to this contract so they survive a deserialize-then-serialize
            // round trip.
            get;
            set;
        }

        [DataMember]
        public Guid AccountId
        {
            get;
            set;
        }

        [DataMember]
        public string UserName
        {
            get;
            set;
        }

        [DataMember]
        public string Password
        {
            get;
            set;
        }

        /// <summary>
        /// An int can't be null, so this reads 0 when the member is missing from an incoming
        /// message.
        /// </summary>
        [DataMember]
        public int SecurityQuestionId
        {
            get;
            set;
        }

        [DataMember]
        public string SecurityQuestionAnswer
        {
            get;
            set;
        }

        [DataMember]
        public string ForgottenPasswordQuestion
        {
            get;
            set;
        }

        [DataMember]
        public string ForgottenPasswordAnswer
        {
            get;
            set;
        }
    }
}
