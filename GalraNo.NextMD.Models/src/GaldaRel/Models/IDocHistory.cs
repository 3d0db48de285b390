/*
 * Supplies a GaldaRelDocumentActionCollection for reading. It takes patient name, title and action
 * detail text, and declares SetupView with no arguments.
 */
using GalraNo.GaldaRel.Documents;

namespace GalraNo.GaldaRel.Models
{
    public interface IDocHistory
    {
        GaldaRelDocumentActionCollection DocumentActions { get; }
        string PatientName { set; }
        string DocTitle { set; }
        string DocActionDetail { set; }
        void SetupView();
    }
}
