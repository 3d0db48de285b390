using GalraNo.Epm.Components.PrintDocuments.Documents;


namespace GalraNo.Epm.Components.PrintDocuments
{
  /// <summary>
  /// Creates a document from a template
  /// </summary>
  public sealed class PrintFactory<T> where T : DocumentBase
  {
    private readonly T _document;

    /// <summary>
    /// Creates a factory for the specified document.
    /// </summary>
    /// <param name="t"></param>
    public PrintFactory(T t)
    {
      _document = t;
    }

    /// <summary>
    /// Processes all documents
    /// </summary>
    public void ProcessDocuments()
    {
      // Reusable properties are refreshed before processing so that processing works from current
      // values.
      _document.RefreshReusableProperties();
      _document.ProcessDocuments();
    }

  }

}
