/*
 * Data contract for one culture that database-held resources can use: a numeric id, a culture name
 * and a language name. Members this class does not declare are kept in ExtensionData.
 */
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;
using GalraNo.iFX.Data;



namespace GalraNo.PatientPortal.Contract.DBResources
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class DBResourceCulture : IExtensibleDataObject
    {
        public ExtensionDataObject ExtensionData { get; set; }
        [DataMember]
        public int CultureId { get; set; }
        [DataMember]
        public string CultureName { get; set; }
        [DataMember]
        public string LanguageName { get; set; }
    }
}
