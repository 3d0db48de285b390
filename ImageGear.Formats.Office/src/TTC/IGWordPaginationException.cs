// Written from its callers (part 186): no file of the part holds this class. The Word document's
// pagination (ONC) throws it when the page is smaller than the content's minimum size, and
// ImGearWordDocument.Repaginate turns it into an ImageGear error. It is built like the part's
// IGExcelPaginationException (A.cs), in the namespace that its callers name.
namespace TTC
{
    using System;

    [Serializable]
    internal class IGWordPaginationException : ArgumentException
    {
        public IGWordPaginationException(String message)
            : base(message)
        {
        }
    }
}
