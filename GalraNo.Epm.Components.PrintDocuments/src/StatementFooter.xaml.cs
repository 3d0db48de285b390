/*
 * Fills the page footer of a budget statement from a BudgetStatement: account number, current and
 * 30/60/90/120-day balances, the total, and the statement message. GetStatementFooter sets these
 * labels plus the page-specific text and returns the StatmentFooterBlock section.
 */
using System.Windows.Controls;
using System.Windows.Documents;
using GalraNo.Epm.Components.PrintDocuments;
using GalraNo.Epm.Components.PrintDocuments.Models;

namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    /// Interaction logic for StatementFooter.xaml
    /// </summary>
    public partial class StatementFooter : UserControl
    {
        public StatementFooter()
        {
            InitializeComponent();
        }

        public Section GetStatementFooter(BudgetStatement budgetStatement, int page, int totalPages )
        {
            AccountNumberFooter.Content = budgetStatement.AccountNumber;
            Current.Content = Utilities.FormatMoney(budgetStatement.CurrentBalance);
            Days30.Content = Utilities.FormatMoney(budgetStatement.Days30Balance);
            Days60.Content = Utilities.FormatMoney(budgetStatement.Days60Balance);
            Days90.Content = Utilities.FormatMoney(budgetStatement.Days90Balance);
            Days120.Content = Utilities.FormatMoney(budgetStatement.Days120Balance);
            TotalAccountBalance.Content = Utilities.FormatMoney(budgetStatement.TotalBalance);
            FooterMessage.Text = "MESSAGE:\n" + budgetStatement.StatementMessage;
            // The pay amount appears only when page is not less than totalPages; earlier pages
            // show a continuation marker instead.
            if (page < totalPages)
                PayThisAmountFooter.Content = ">>>>   Continued";
            else
                PayThisAmountFooter.Content = "Please Pay This\nAMOUNT >>>>   "+Utilities.FormatMoney(budgetStatement.BudgetPayAmount);
            // The comparison above uses page as passed in, while the printed page number is page
            // plus one.
            page++;
            PageNumber.Content = page.ToString();
            return StatmentFooterBlock;
        }
    }
}
