namespace GalraNo.Hie.Discrete.Parsing.Parsers
{
    using System;
    using Model;

    /// <summary>
    /// Marks the document types a parser supports
    /// </summary>
    internal class SupportredTypesAttribute : Attribute
    {
        /// <summary>
        /// Holds the params array as passed, so a caller-supplied array is not copied.
        /// </summary>
        public SupportredTypesAttribute(params ImportableDocType[] importableDocTypes)
        {
            ImportableDocTypes = importableDocTypes;
        }

        public ImportableDocType[] ImportableDocTypes { get; set; }
    }
}
