using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.Serialization;
namespace GalraNo.PatientPortal.Contract
{
    /// <summary>
    /// This class encapsulate PatientPortal client identity information.
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public sealed class LoginContext
    {
        /// <summary>
        /// Identity of the client sent with service calls. Serializable as well as DataContract, so
        /// it can also go through binary or session serialization.
        /// </summary>
        private string _userID;
        private string _userName;
        /// <summary>
        /// Despite the name, this carries the practice account name as a string, not a Guid.
        /// </summary>
        private string _PracticeID;
        /// <summary>
        /// Offset is a double, so fractional values such as 5.5 for half-hour zones can be carried.
        /// </summary>
        private double _clientTimeZoneOffset;
        /// <summary>
        /// False by default, so a freshly made context counts as not fully authenticated until this
        /// is set.
        /// </summary>
        private bool _fullyAuthenticated;
        private string _userURI;

        /// <summary>
        /// User unique key.
        /// </summary>
        [DataMember]
        public string UserID
        {
            get { return _userID; }
            set { _userID = value; }
        }

        /// <summary>
        /// User name.
        /// </summary>
        [DataMember]
        public string UserName
        {
            get { return _userName; }
            set { _userName = value; }
        }

        /// <summary>
        /// Practice Account Name used to login.
        /// </summary>
        [DataMember]
        public string PracticeID
        {
            get { return _PracticeID; }
            set { _PracticeID = value; }
        }

        /// <summary>
        /// Time Zone
        /// </summary>
        [DataMember]
        public double ClientTimeZoneOffset
        {
            get { return _clientTimeZoneOffset; }
            set { _clientTimeZoneOffset = value; }
        }

        /// <summary>
        /// FullyAuthenticated (true) means user passed 
        /// authentication challenge at last login attempt.
        /// </summary>
        [DataMember]
        public bool FullyAuthenticated
        {
            get { return _fullyAuthenticated; }
            set { _fullyAuthenticated = value; }
        }

        /// <summary>
        /// The key that we need to use to get the encrypted password to rehydrate
        /// </summary>
        [DataMember]
        public string UserURI
        {
            get { return _userURI; }
            set { _userURI = value; }
        }
    }
}
