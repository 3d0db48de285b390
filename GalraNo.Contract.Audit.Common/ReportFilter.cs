namespace GalraNo.Contract.Audit.Common
{
    /// <summary>
    /// A filter a report was run with. Callers pass none so far (an empty array), so it carries no
    /// values yet.
    /// </summary>
    public class ReportFilter
    {
    }
}
