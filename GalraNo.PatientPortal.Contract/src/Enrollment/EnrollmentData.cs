/*
 * Data contract carrying one enrollment request. It holds ids for the request, enterprise,
 * practice, person and account, and the person's name, address and contact details. It also holds
 * login credentials, recovery questions, insurance details, and a few optional link and assignment
 * fields. It has no behavior or validation, so every value a caller sets is serialized as given.
 * Members without an explicit order are written by DataContractSerializer in alphabetical order,
 * and each element takes the property's name, so renaming a property changes the wire format.
 */
namespace GalraNo.PatientPortal.Contract.Enrollment
{
    using System;
    using System.Runtime.Serialization;
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class EnrollmentData : IExtensibleDataObject
    {
        /// <summary>
        /// Keeps members unknown to this class from incoming messages, so they are written back
        /// unchanged on the next serialization.
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get;
            set;
        }
        /// <summary>
        /// The five Guid ids are not nullable; an unset one serializes as Guid.Empty rather than as
        /// a missing value.
        /// </summary>
        [DataMember]
        public Guid RequestId
        {
            get;
            set;
        }
        [DataMember]
        public Guid EnterpriseId
        {
            get;
            set;
        }
        [DataMember]
        public Guid PracticeId
        {
            get;
            set;
        }
        [DataMember]
        public Guid PersonId
        {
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
        public string FirstName
        {
            get;
            set;
        }
        [DataMember]
        public string MiddleName
        {
            get;
            set;
        }
        [DataMember]
        public string LastName
        {
            get;
            set;
        }
        [DataMember]
        public string AddressLine1
        {
            get;
            set;
        }
        [DataMember]
        public string AddressLine2
        {
            get;
            set;
        }
        [DataMember]
        public string AddressLine3
        {
            get;
            set;
        }
        [DataMember]
        public string City
        {
            get;
            set;
        }
        [DataMember]
        public string ZipCode
        {
            get;
            set;
        }
        [DataMember]
        public string StateCode
        {
            get;
            set;
        }
        [DataMember]
        public string PhoneNumber
        {
            get;
            set;
        }
        [DataMember]
        public string PhoneExtension
        {
            get;
            set;
        }
        /// <summary>
        /// A DateTime cannot be null, so an unset birth date is sent as DateTime.MinValue.
        /// </summary>
        [DataMember]
        public DateTime DateOfBirth
        {
            get;
            set;
        }
        [DataMember]
        public string EmailAddress
        {
            get;
            set;
        }
        /// <summary>
        /// Stored as a single char, which defaults to the zero character when never set.
        /// </summary>
        [DataMember]
        public char Gender
        {
            get;
            set;
        }
        [DataMember]
        public string Username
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
        /// An int id, so 0 is sent when it is never set; the answer is kept as free text in the
        /// next member.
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
        public string ForgotPasswordQuestion
        {
            get;
            set;
        }
        [DataMember]
        public string ForgotPasswordAnswer
        {
            get;
            set;
        }
        /// <summary>
        /// The Ins-prefixed members are all strings, including InsSelfInsured, so the contract does
        /// no type checking on insurance data.
        /// </summary>
        [DataMember]
        public string InsProvider
        {
            get;
            set;
        }
        [DataMember]
        public string InsMemberId
        {
            get;
            set;
        }
        [DataMember]
        public string InsGroupId
        {
            get;
            set;
        }
        [DataMember]
        public string InsGroupName
        {
            get;
            set;
        }
        [DataMember]
        public string InsPhoneNumber
        {
            get;
            set;
        }
        [DataMember]
        public string InsSelfInsured
        {
            get;
            set;
        }
        [DataMember]
        public string InsAddress1
        {
            get;
            set;
        }
        [DataMember]
        public string InsAddress2
        {
            get;
            set;
        }
        [DataMember]
        public string InsAddressCity
        {
            get;
            set;
        }
        [DataMember]
        public string InsAddressState
        {
            get;
            set;
        }
        [DataMember]
        public string InsAddressZip
        {
            get;
            set;
        }
        [DataMember]
        public string InsAddressCountry
        {
            get;
            set;
        }
        /// <summary>
        /// Nullable, unlike the ids above, so null can mark that no appointment request or online
        /// identity is linked.
        /// </summary>
        [DataMember]
        public Nullable<Guid> AppointmentReqId
        {
            get;
            set;
        }
        [DataMember]
        public Nullable<Guid> OnlineIdentityId
        {
            get;
            set;
        }
        [DataMember]
        public string ResponseMessage { get; set; }
        
        /// <summary>
        /// AssignedToId and AssignedToType are nullable ints, so a request can be sent with no
        /// assignment at all.
        /// </summary>
        [DataMember]
        public Nullable<int> AssignedToId { get; set; }

        [DataMember]
        public Nullable<int> AssignedToType { get; set; }
    }
}
