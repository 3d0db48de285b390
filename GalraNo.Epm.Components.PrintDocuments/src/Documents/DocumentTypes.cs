namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    /// Printer-preference document type of a statement (the doc_type_id its printer preferences are kept under).
    /// </summary>
    public enum DocumentType
    {
        Statement = 3
    }
}

namespace GalraNo.Epm.Components.PrintDocuments.Documents
{
    /// <summary>
    /// Document types the print preview treats apart: a plan of care can be signed on a signature pad.
    /// </summary>
    public enum DocumentTypes
    {
        PlanOfCare = 22
    }
}
