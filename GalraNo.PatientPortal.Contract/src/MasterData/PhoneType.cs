/*
 * Carries a phone type's integer id and name over the service contract; unlike most contracts here
 * neither member has a Column attribute, and IExtensibleDataObject keeps unknown members.
 */
using System.Runtime.Serialization;
using System.ServiceModel;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;


namespace GalraNo.PatientPortal.Contract.MasterData
{
    #region Data Contracts

    [DataContract(Namespace = "http://contracts.example/PatientPortal")]
    public class PhoneType : IExtensibleDataObject
    {
        #region Variable declarations

        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember()]
        public int PhoneTypeId { get; set; }

        [DataMember()]
        public string PhoneTypeName { get; set; }

        #endregion
    }
    #endregion
}
