using System.Collections.Generic;

namespace GalraNo.Hie.Discrete.Model
{
    /// <summary>
    /// An item read from an incoming document and offered for import: its name, the id it has in
    /// the sending system and who sent it. Items without a source are not offered.
    /// </summary>
    public abstract partial class ImportableEntity
    {
        public string Name { get; set; }

        /// <summary>
        /// The item's id in the sending system (root^extension for CDA ids).
        /// </summary>
        public string ExternalId { get; set; }

        public InformationSource InformationSource { get; set; }
    }

    /// <summary>
    /// An item identified by codes (a drug, a problem, a status...).
    /// </summary>
    public partial class ImportableCodableEntity : ImportableEntity
    {
        public ImportableCodableEntity()
        {
            CodedValues = new List<CodedValue>();
        }

        public List<CodedValue> CodedValues { get; set; }
    }

    /// <summary>
    /// One code of an item in one code system.
    /// </summary>
    public class CodedValue
    {
        public string Code { get; set; }

        public string CodeSystem { get; set; }

        public string CodeSystemName { get; set; }

        public string Name { get; set; }

        /// <summary>
        /// Read from the document's own code or one of its translations.
        /// </summary>
        public bool IsOriginal { get; set; }
    }
}
