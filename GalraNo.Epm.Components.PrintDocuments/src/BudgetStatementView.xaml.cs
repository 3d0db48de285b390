/*
 * Lays out a budget statement as printable pages in the flowDocument declared in the XAML. First
 * the detail list is cut into body sections. The parent document's DisplayDetailInformation flag
 * chooses between the detailed and non-detailed body builders, and each builder call returns
 * through toPosition the index where the next page starts. Then every body is wrapped in a newly
 * built header and a footer that is told its page index and the last page index.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;
using GalraNo.Epm.Components.PrintDocuments.Templates;

namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    /// Interaction logic for BudgetStatementView.xaml
    /// </summary>
    public partial class BudgetStatementView : UserControl
    {
        public BudgetStatementView()
        {
            InitializeComponent();
        }
        
        /// <summary>
        /// Binds the flow document model to the control
        /// </summary>
        /// <param name="budgetStatement"></param>
        /// <returns></returns>
        public FlowDocument BindFlowDocument(BudgetStatement budgetStatement, BudgetDocument parentDocument)
        {
            // A null statement returns the flowDocument with no blocks added.
            if(budgetStatement == null)
            {
                return this.flowDocument;
            }

            var fromPosition = 0;
            var toPosition = 0;
            var pages = new List<Section>();

            // The loop ends only when the builder's out index reaches the detail count, so each
            // call must return an index greater than fromPosition. An empty detail list produces
            // no pages and no header or footer.
            while( fromPosition < budgetStatement.BudgetDetails.Count())
            {
                if(parentDocument.DisplayDetailInformation)
                {
                    var bodyStatement = new StatementDetailBody();
                    pages.Add(bodyStatement.CreateStatementBody(budgetStatement.BudgetDetails, fromPosition, parentDocument, out toPosition));
                    fromPosition = toPosition;
                }
                else
                {
                    var bodyStatement = new StatementNoDetailBody();
                    pages.Add(bodyStatement.CreateStatementNoDetailBody(budgetStatement.BudgetDetails, fromPosition, parentDocument, out toPosition));
                    fromPosition = toPosition;
                }
            }

            // The page count is taken after all bodies are built because every footer needs the
            // final index. For example, three bodies give footers page indices 0, 1 and 2, each
            // with last index 2.
            var pageCount = pages.Count();

            for( int pageIndex = 0; pageIndex< pageCount; pageIndex++)
            {
                var bhe = new StatementHeader();
                var headerSection = bhe.GetStatementHeader(budgetStatement, parentDocument);
                this.flowDocument.Blocks.Add(headerSection);

                var bodySection = pages[pageIndex];
                this.flowDocument.Blocks.Add(bodySection);

                var bse = new StatementFooter();
                // pageCount-1 is the zero-based index of the last page, so the footer can compare
                // it with pageIndex.
                var footerSection = bse.GetStatementFooter(budgetStatement, pageIndex, pageCount-1);
                this.flowDocument.Blocks.Add(footerSection);
            }

            return this.flowDocument;
        }
    }
}
