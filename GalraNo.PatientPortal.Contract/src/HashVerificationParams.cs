using System;
using System.Runtime.Serialization;
namespace GalraNo.PatientPortal.Contract
{
    /// <summary>
    /// Parameters needed to verify a hashed value.
    /// </summary>
    [Serializable]
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public sealed class HashVerificationParams
    {
        #region Instance Fields

        /// <summary>
        /// Stored hash together with the settings needed to compute it again: algorithm name,
        /// iteration count and salt. All four must match for the check to succeed.
        /// </summary>
        private byte[] m_Digest;

        /// <summary>
        /// Algorithm name as text; no check against known algorithms is made here.
        /// </summary>
        private string m_HashAlgorithmName;

        /// <summary>
        /// The default is zero when the value is unset; no range check is made.
        /// </summary>
        private int m_Iterations;

        /// <summary>
        /// Arrays are stored and returned by reference, so changes to a returned array change this
        /// object's state.
        /// </summary>
        private byte[] m_Salt;

        #endregion Instance Fields

        #region Properties

        /// <summary>
        /// Gets or sets the digest.
        /// </summary>
        /// <value>The digest.</value>
        [DataMember]
        public byte[] Digest
        {
            get
            {
                return m_Digest;
            }
            set
            {
                m_Digest = value;
            }
        }

        /// <summary>
        /// Gets or sets the name of the hash algorithm.
        /// </summary>
        /// <value>The name of the hash algorithm.</value>
        [DataMember]
        public string HashAlgorithmName
        {
            get
            {
                return m_HashAlgorithmName;
            }
            set
            {
                m_HashAlgorithmName = value;
            }
        }

        /// <summary>
        /// Gets or sets the iterations.
        /// </summary>
        /// <value>The iterations.</value>
        [DataMember]
        public int Iterations
        {
            get
            {
                return m_Iterations;
            }
            set
            {
                m_Iterations = value;
            }
        }

        /// <summary>
        /// Gets or sets the salt.
        /// </summary>
        /// <value>The salt.</value>
        [DataMember]
        public byte[] Salt
        {
            get
            {
                return m_Salt;
            }
            set
            {
                m_Salt = value;
            }
        }

        #endregion Properties
    }
}
