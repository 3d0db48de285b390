/*
 * Carries a practice message text and a comment over the service contract, each mapped to a
 * column, with ExtensionData keeping members this version does not know.
 */
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;


namespace GalraNo.PatientPortal.Contract.MasterData
{
    #region Data Contracts

    [DataContract(Namespace = "http://contracts.example/PatientPortal")]
    public class PracticeMessage : IExtensibleDataObject
    {
        #region Variable declarations

        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember()]
        [Column("message")]
        public string Message { get; set; }

        [Column("comment")]
        [DataMember()]
        public string Comment { get; set; }
        #endregion
    }
    #endregion
}
