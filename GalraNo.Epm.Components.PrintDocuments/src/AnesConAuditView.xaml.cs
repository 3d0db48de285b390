/*
 * Builds a printable flow document for one audit record by appending three sections in a fixed
 * order to the flowDocument declared in the XAML: a header from the record, a body from its detail
 * collection, then an image section. A fresh AnesConAuditSections instance produces each of the
 * three sections.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;
using GalraNo.Epm.Components.PrintDocuments.Templates;

namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    /// Interaction logic for AnesConAuditView.xaml
    /// </summary>
    public partial class AnesConAuditView : UserControl
    {
        public AnesConAuditView()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The blocks are added to the existing flowDocument rather than a new one, so calling this
        /// twice on the same view leaves both sets of sections in the document, one after the
        /// other.
        /// </summary>
        public FlowDocument BindFlowDocument(AnesConAudit anesConAudit, AnesConAuditDocument documentParent)
        {
            var anesConAuditSections = new AnesConAuditSections();

            //Header
            var headerSection = anesConAuditSections.GetAnesConAuditHeader(anesConAudit);
            this.flowDocument.Blocks.Add(headerSection);

            //Body
            var bodySection = anesConAuditSections.GetAnesConAuditBody(anesConAudit.AnesConAuditDetails);
            this.flowDocument.Blocks.Add(bodySection);

            //Image
            var retSection = anesConAuditSections.GetAnesConAuditImage(anesConAudit);
            this.flowDocument.Blocks.Add(retSection);

            return this.flowDocument;
        }
    }
}
