/*
 * Lays out an account receipt as printable pages in the flowDocument declared in the XAML.
 * AccountRDetailBody cuts body sections from the receipt detail list, and each call returns
 * through toPosition where the next page begins. Every body is then wrapped in a newly built
 * header and a footer that is given its page index and the last page index.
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

namespace GalraNo.Epm.Components.PrintDocuments.View
{
    /// <summary>
    /// Interaction logic for AccountReceiptView.xaml
    /// </summary>
    public partial class AccountReceiptView : UserControl
    {
        public AccountReceiptView()
        {
            InitializeComponent();
        }
        
        /// <summary>
        /// Binds the flow document model to the control
        /// </summary>
        /// <param name="AccountReceiptEn"></param>
        /// <param name="AccountReceiptEnDet"></param>
        /// <param name="accountDocument"></param>
        /// <returns></returns>
        public FlowDocument BindingFlowDocument(AccountReceiptEntity AccountReceiptEn, List<AccountReceiptDetailEntity> AccountReceiptEnDet, AccountDocument accountDocument)
        {
            // If either input is null, the flowDocument is returned with no blocks added.
            if (AccountReceiptEn == null || AccountReceiptEnDet == null)
            {
                return this.flowDocument;
            }

            var fromPosition = 0;
            var toPosition = 0;
            var pages = new List<Section>();

            // Pages are built only while DisplayDetailInformation is set. When it is false the
            // loop breaks at once, no pages exist, and no header or footer is added. An empty
            // detail list has the same result.
            while (fromPosition < AccountReceiptEnDet.Count())
            {
                if (accountDocument.DisplayDetailInformation)
                {
                    var accRBody = new AccountRDetailBody();
                    // The loop ends only because toPosition moves past fromPosition on each call.
                    pages.Add(accRBody.CreateAccountReceiptBody(AccountReceiptEnDet, fromPosition, accountDocument, out toPosition));
                    fromPosition = toPosition;
                }
                else
                {
                    break;
                }
            }

            var pageCount = pages.Count();

            for (int pageIndex = 0; pageIndex < pageCount; pageIndex++)
            {
                var AccountReceiptHeader = new AccountRHeader();
                var AccountReceiptheaderSection = AccountReceiptHeader.GetAccountReceiptHeader(AccountReceiptEn, accountDocument);
                this.flowDocument.Blocks.Add(AccountReceiptheaderSection);

                var AccountReceiptBodySection = pages[pageIndex];
                this.flowDocument.Blocks.Add(AccountReceiptBodySection);

                var AccountReceiptFooter = new AccountRFooter();
                // pageCount - 1 is the zero-based last page index. With two pages, the footers
                // receive (0, 1) and (1, 1).
                var AccountReceiptFooterSection = AccountReceiptFooter.GetAccountReceiptFooter(AccountReceiptEn, pageIndex, pageCount - 1);
                this.flowDocument.Blocks.Add(AccountReceiptFooterSection);
            }

            return this.flowDocument;
        }
    }
}
