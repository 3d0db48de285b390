/*
 * Fills the footer template for one page with the receipt message, the absolute amount paid, the
 * bottom label and a page number, then returns its Footer section.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;

namespace GalraNo.Epm.Components.PrintDocuments.Templates
{
    /// <summary>
    /// Interaction logic for AccountRFooter.xaml
    /// </summary>
    public partial class AccountRFooter : UserControl
    {
        #region Constructor

        public AccountRFooter()
        {
            InitializeComponent();
        }

        #endregion

        #region Public Methods

        public Section GetAccountReceiptFooter(AccountReceiptEntity accountreceipt, int page, int totalPages)
        {
            #region Messages
            
            FooterMessage.Text = accountreceipt.Message;

            #endregion

            #region Amount Paid

            // Blank becomes empty; otherwise the absolute value is written back into the receipt,
            // so "-40" is stored as "40".
            accountreceipt.AmtPaid = (!string.IsNullOrWhiteSpace(accountreceipt.AmtPaid)) ? Math.Abs(Convert.ToDouble(accountreceipt.AmtPaid)).ToString() : "";

            AmountPaid.Content = (accountreceipt.AmtPaid != null) ? Utilities.FormatMoney(accountreceipt.AmtPaid) : "";

            #endregion

            lblBottom.Content = accountreceipt.pagebottom;

            // page arrives zero-based: page 0 is shown as "1".
            page++;
            PageNumber.Content = page.ToString();

            return Footer;
        }

        #endregion
    }
}
