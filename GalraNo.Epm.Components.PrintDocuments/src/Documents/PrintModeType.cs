/*
 * Names the three output modes: preview, print and export.
 */
namespace GalraNo.Epm.Components.PrintDocuments.Documents
{
    public enum PrintModeType
    {
        Preview,
        Print,
        Export
    }
}
