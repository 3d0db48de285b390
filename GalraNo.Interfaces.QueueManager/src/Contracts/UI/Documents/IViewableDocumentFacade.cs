/*
 * Wraps an IViewableDocument as a Windows Forms Control for display, with AfterLoad and Close
 * hooks around its lifetime.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using System.Windows.Forms;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Documents
{
    public interface IViewableDocumentFacade
    {
        IViewableDocument ViewableDocument { get; set; }
        Control GetControl();
        void AfterLoad();
        void Close();
    }

    /// <summary>
    /// Builds a facade for a given document, so callers need not pick the concrete viewer.
    /// </summary>
    public interface IViewableDocumentFacadeFactory
    {
        IViewableDocumentFacade Create(IViewableDocument document);
    }
}
