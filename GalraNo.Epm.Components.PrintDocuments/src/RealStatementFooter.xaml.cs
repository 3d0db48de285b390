/*
 * Fills the statement footer's labels from a Statement, covering the account number, aging
 * balances, total, message, pay prompt and page number, and returns the footer section.
 */
using GalraNo.Epm.Components.PrintDocuments.Models;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;


namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    /// Interaction logic for RealStatementFooter.xaml
    /// </summary>
    public partial class RealStatementFooter
    {
        /// <summary>
        /// Default Constructor that call the initialize component
        /// </summary>
        public RealStatementFooter()
        {
            InitializeComponent();
        }

        /// <summary>
        /// page is compared with totalPages before it is raised by one for display, so a call with
        /// page 0 prints page number 1.
        /// </summary>
        public Section GetStatementFooter(Statement statement, int page, int totalPages,bool p_isPrependPracticeID)
        {
			if (p_isPrependPracticeID)
			{
				string accString = "";
				// The account number is left-padded with zeros to exactly 12 characters after the
				// practice ID; account 4567 becomes 000000004567, and a longer number keeps only
				// its last 12 characters.
				accString = "000000000000" + statement.AccountNumber;
				AccountNumberFooter.Content = statement.PracticeID + accString.Substring(accString.Length - 12);
			}
			else
			{
				AccountNumberFooter.Content = statement.AccountNumber;
			}
            

            Current.Content = Utilities.FormatMoney(statement.CurrentBalance);
            Days30.Content = Utilities.FormatMoney(statement.Days30Balance);
            Days60.Content = Utilities.FormatMoney(statement.Days60Balance);
            Days90.Content = Utilities.FormatMoney(statement.Days90Balance);
            Days120.Content = Utilities.FormatMoney(statement.Days120Balance);

            TotalAccountBalance.Content = Utilities.FormatMoney(statement.TotalBalance);

            FooterMessage.Text = "MESSAGE:\n" + statement.StatementMessage;

            // Any page number below totalPages shows a continuation marker instead of the amount
            // due.
            if (page < totalPages)
            {
                PayThisAmountFooter.Content = ">>>> Continued";
            }
            else
            {
                PayThisAmountFooter.Content = "Please Pay This\nAMOUNT >>>> " + Utilities.FormatMoney(statement.PayAmount);
            }

            page++;
            PageNumber.Content = page.ToString();

            return StatmentFooterBlock;
        }
    }
}
