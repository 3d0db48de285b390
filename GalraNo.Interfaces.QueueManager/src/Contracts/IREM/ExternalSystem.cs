/*
 * Describes an external system by id and display name; completeness and equivalence use only the
 * id, while the caption uses only the name.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    public class ExternalSystem
    {
        #region constructors

        public ExternalSystem()
        {
            Name = string.Empty;
            Id = string.Empty;
        }

        public ExternalSystem(string extName, string extId)
        {
            Name = extName;
            Id = extId;
        }

        #endregion constructors


        #region properties

        public string Name { get; set; }

        public string Id { get; set; }

        #endregion properties


        public bool IsComplete
        {
            // A null or empty id means incomplete, whatever the name.
            get { return string.IsNullOrEmpty(Id) == false; }
        }

        public string GetCaptionString()
        {
            return Name;
        }

        public bool IsEquivalent(ExternalSystem other)
        {
            // The same id means equivalent even when names differ; a null other throws.
            return Id == other.Id;
        }
    }
}
