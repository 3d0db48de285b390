/*
 * Builds the itemized table of a printed budget statement one page at a time. The table is six
 * parallel WPF column panels: date, description, amount, insurance balance, patient balance and
 * balance. Every row, data or padding, adds exactly one child to each column so the six stay
 * aligned. CreateStatementBody renders up to 33 rows from the detail list starting at a given
 * index and reports through nextStart where the following page should begin. It calls
 * AddBlankLines to pad a short page to full height. The parent document's ShowGridLines flag turns
 * on alternate-row shading, which the padding continues.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Linq;
using System.Windows.Documents;
using System.Windows.Media;
using GalraNo.Epm.Components.PrintDocuments;
using GalraNo.Epm.Components.PrintDocuments.Models;
using GalraNo.Epm.Components.PrintDocuments.Documents;
using System.Collections.Generic;

namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    /// Interaction logic for StatementDetailBody.xaml
    /// </summary>
    public partial class StatementDetailBody : UserControl
    {
        /// <summary>
        /// Page height in rows. Because CurrentPosOnPage starts at 1 and the loop breaks once it
        /// passes 33, a page holds 33 rows of data plus padding.
        /// </summary>
        private const int _linesPerPage = 34;
        /// <summary>
        /// Assigned at the start of each CreateStatementBody call and read by AddBlankLines for
        /// ShowGridLines, so padding only works after this is set.
        /// </summary>
        private BudgetDocument _parentDocument;
        /// <summary>
        /// Description length limit for the row being built, reset on every row: 65 for
        /// encounter-start rows, 80 otherwise.
        /// </summary>
        private int _DescMaxLength;
     
        public StatementDetailBody()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Returns the Body section filled with one page of rows from budgetDetails beginning at
        /// startPostion. nextStart is set to i + 1 when the page fills, to the encounter-start
        /// row's index when that row is pushed to the next page, or to budgetDetails.Count when the
        /// data ran out and the page was padded. A startPostion at or past the end gives a page of
        /// 33 blank rows and nextStart equal to Count. Rows are only appended to the column panels,
        /// never cleared.
        /// </summary>
        public Section CreateStatementBody(List<BudgetStatementDetails> budgetDetails, int startPostion, BudgetDocument parentDocument, out int nextStart)
        {
            _parentDocument = parentDocument;
            BudgetStatementDetails detailLine;
            int lineCount = 1;
            bool shadeLine = false;
            int endPos = 0;
            // One-based position of the row being built; it advances together with lineCount, so
            // the two are always equal within a call.
            int CurrentPosOnPage = 1;
            nextStart = 0;


            // Caps the loop at the end of the list; when data remains, the page-full break below
            // stops at 33 rows before this 34-row window is used up.
            endPos = startPostion + _linesPerPage;
            if (endPos > budgetDetails.Count())
                endPos = budgetDetails.Count();
            for (int i = startPostion; i < endPos; i++)
            {
                detailLine = budgetDetails[i];
                // An encounter-start row that would fall on the last row of a page is moved to
                // the next page; this page is padded and nextStart points at that row.
                if (CurrentPosOnPage == _linesPerPage - 1 && detailLine.IsEncounterStart)
                {
                    nextStart = i;
                    AddBlankLines(CurrentPosOnPage);
                    return Body;
                }
                // Even rows (2, 4, 6 and so on) are shaded only when the parent document shows
                // grid lines; shadeLine is cleared again at the end of each row.
                if ((lineCount % 2 == 0) && (_parentDocument.ShowGridLines))
                {
                    shadeLine = true;
                }
                Border dateBorder = new Border();
                dateBorder.BorderBrush = Brushes.Black;
                // This half-point left edge draws the table's left rule.
                dateBorder.BorderThickness = new Thickness(.5, 0, 0, 0);
                Border dateInnerBorder = new Border();
                dateInnerBorder.BorderThickness = new Thickness(0, .5, 0, 0);
                TextBlock tbDate = new TextBlock();
                tbDate.TextWrapping = TextWrapping.WrapWithOverflow;
                tbDate.Padding = new Thickness(0,0,0,0);
                tbDate.TextAlignment = TextAlignment.Center;
                if (shadeLine) tbDate.Background = Brushes.Gainsboro;
                
                if (!detailLine.IsTotalLine)
                {
                    if (!string.IsNullOrEmpty(detailLine.Date))
                    {
                        // A date containing a space, laid out as M/D/YYYY followed by a time,
                        // keeps everything through the last slash, then skips two year digits and
                        // takes the next two. Each slash-separated part is then parsed and
                        // zero-padded, giving MM/DD/YY; int.Parse throws if a part is not a
                        // number.
                        if(detailLine.Date.Contains(" "))
                        {
                            string theDate = detailLine.Date.Substring(0, detailLine.Date.LastIndexOf("/") + 1) +
                                     detailLine.Date.Substring(detailLine.Date.LastIndexOf("/") + 3, 2);

                            string[] tempArray = theDate.Split('/');
                            theDate = string.Format("{0:00}/{1:00}/{2:00}",int.Parse(tempArray[0]),int.Parse(tempArray[1]),int.Parse(tempArray[2]));
                            
                            tbDate.Text = theDate;
                        }
                        else
                        {
                            // Otherwise the date is read as a year-month-day digit string with a
                            // four-digit year, and only the last two year digits are kept.
                            // Substring throws if the string is shorter than eight characters.
                            var yr = detailLine.Date.Substring(2, 2);
                            var mo = detailLine.Date.Substring(4, 2);
                            var day = detailLine.Date.Substring(6, 2);

                            tbDate.Text = mo + "/" + day + "/" + yr;
                        }
                    }
                    // Non-total rows still add the date cell when Date is null or empty, leaving
                    // it blank so the column stays aligned.
                    dateBorder.Child = tbDate;
                    DateColumn.Children.Add(dateBorder);
                }
                else 
                {
                    // Total rows never get date text; their empty date cell is wrapped in an extra
                    // inner border with a one-point top edge.
                    dateInnerBorder.BorderThickness = new Thickness(0,1,0,0);
                    dateInnerBorder.Child = tbDate;
                    dateBorder.Child = dateInnerBorder;
                    DateColumn.Children.Add(dateBorder);
                }
                
                //descriptionofservice
                Border descriptionInnerBorder = new Border();
                descriptionInnerBorder.BorderBrush = Brushes.White;
                descriptionInnerBorder.BorderThickness = new Thickness(0,1,0,0);
                TextBlock tbDescription = new TextBlock();
                tbDescription.TextWrapping = TextWrapping.NoWrap;
                tbDescription.Padding = new Thickness(0);
                if (detailLine.IsEncounterStart)
                {
                    tbDescription.FontWeight = FontWeights.Bold;
                    _DescMaxLength = 65;
                }
                else
                {
                    // Non-encounter rows are indented six units, except dunning messages, which
                    // stay flush left.
                    if (!detailLine.IsDunningMessage)
                        tbDescription.Padding = new Thickness(6, 0, 0, 0);
                    _DescMaxLength = 80;
                }
                
                if (shadeLine)
                {
                    tbDescription.Background = Brushes.Gainsboro;
                    descriptionInnerBorder.BorderBrush = Brushes.Gainsboro;
                }
                string Description = detailLine.Description != null ? detailLine.Description : "";
                // A null description becomes empty. Longer text keeps max minus 2 characters plus
                // "...", so a 100-character detail line with limit 80 becomes 78 characters plus
                // the ellipsis, 81 in all.
                if (Description.Length > _DescMaxLength)
                    Description = Description.Substring(0, _DescMaxLength - 2) + "...";
                tbDescription.Text = Description;

                // Total rows are bold and right-aligned with 10 units of right padding. They are
                // wrapped in a border whose one-point top edge is white, or Gainsboro on shaded
                // rows to match the background.
                if (detailLine.IsTotalLine)
                {
                    tbDescription.FontWeight = FontWeights.Bold;
                    tbDescription.TextAlignment = TextAlignment.Right;
                    tbDescription.Padding = new Thickness(0, 0, 10, 0);
                   
                    descriptionInnerBorder.Child = tbDescription;
                    DescriptionOfServiceColumn.Children.Add(descriptionInnerBorder);
                }
                else
                {
                    DescriptionOfServiceColumn.Children.Add(tbDescription);
                }

                //amount
                Border amountBorder = new Border();
                // FindResource throws if the style key is not found. Only total rows wrap the
                // amount in the top-border style; other rows add the bare text block.
                amountBorder.Style = (Style)FindResource("bdrTopStyle");
                TextBlock tbAmount = new TextBlock();
                tbAmount.Style = (Style)FindResource("tbDetailAmounts");
                if (shadeLine) tbAmount.Background = Brushes.Gainsboro;
                // A null amount leaves the cell empty rather than showing a formatted zero; the
                // next two columns follow the same rule.
                tbAmount.Text = detailLine.Amount != null ? Utilities.FormatMoney(detailLine.Amount) : "";
                if (detailLine.IsTotalLine)
                {
                    tbAmount.FontWeight = FontWeights.Bold;
                    amountBorder.Child = tbAmount;
                    AmountColumn.Children.Add(amountBorder);
                }
                else
                {
                    AmountColumn.Children.Add(tbAmount);
                }
                //insurancebalance
                Border InsuranceBalanceBorder = new Border();
                InsuranceBalanceBorder.Style = (Style)FindResource("bdrTopStyle");
                TextBlock tbInsuranceBalance = new TextBlock();
                tbInsuranceBalance.Style = (Style)FindResource("tbDetailAmounts");
                if (shadeLine) tbInsuranceBalance.Background = Brushes.Gainsboro;
                tbInsuranceBalance.Text = detailLine.InsuranceBalance != null ? Utilities.FormatMoney(detailLine.InsuranceBalance) : "";
                if (detailLine.IsTotalLine)
                {
                    tbInsuranceBalance.FontWeight = FontWeights.Bold;
                    InsuranceBalanceBorder.Child = tbInsuranceBalance;
                    InsuranceBalanceColumn.Children.Add(InsuranceBalanceBorder);
                }
                else
                {
                    InsuranceBalanceColumn.Children.Add(tbInsuranceBalance);
                }
                //patientbalance
                Border patBalanceBorder = new Border();
                patBalanceBorder.Style = (Style)FindResource("bdrTopStyle");
                TextBlock tbpatBalance = new TextBlock();
                tbpatBalance.Style = (Style)FindResource("tbDetailAmounts");
                if (shadeLine) tbpatBalance.Background = Brushes.Gainsboro;
                tbpatBalance.Text = detailLine.PatientBalance != null ? Utilities.FormatMoney(detailLine.PatientBalance) : "";
                if (detailLine.IsTotalLine)
                {
                    tbpatBalance.FontWeight = FontWeights.Bold;
                    patBalanceBorder.Child = tbpatBalance;
                    PatientBalanceColumn.Children.Add(patBalanceBorder);
                }
                else
                {
                    PatientBalanceColumn.Children.Add(tbpatBalance);
                }
                //balance
                Border balanceBorder = new Border();
                // The balance cell is always bordered so its half-point right edge draws the
                // table's right rule. The local BorderThickness set below takes precedence over
                // the style's, adding a one-point top edge on total rows.
                balanceBorder.Style = (Style)FindResource("bdrTopStyle");
                TextBlock tbBalance = new TextBlock();
                tbBalance.Style = (Style)FindResource("tbDetailAmounts");
                if (shadeLine)
                    tbBalance.Background = Brushes.Gainsboro;

                tbBalance.Text = detailLine.Balance != null ? Utilities.FormatMoney(detailLine.Balance) : "";
                if (detailLine.IsTotalLine)
                {
                    balanceBorder.BorderThickness = new Thickness(0,1,.5, 0);
                    tbBalance.FontWeight = FontWeights.Bold;
                }
                else
                {
                    balanceBorder.BorderThickness = new Thickness(0, 0, .5, 0);
                }
                balanceBorder.Child = tbBalance;
                BalanceColumn.Children.Add(balanceBorder);

                // Reaching position 34 means 33 rows are on the page. For example, starting at
                // index 0, the loop breaks after i = 32 with nextStart 33.
                shadeLine = false;
                lineCount++;
                CurrentPosOnPage++;
                if (CurrentPosOnPage > (_linesPerPage - 1))
                {
                    nextStart = i + 1;
                    break;
                }
            }
            // Reached only when the items ran out before the page filled, because the page-full
            // break leaves the position at 34. All data is then consumed, so nextStart is Count
            // and the rest of the page is padded.
            if (CurrentPosOnPage < _linesPerPage)
            {
                nextStart = budgetDetails.Count();
                AddBlankLines(CurrentPosOnPage);
            }
            return Body;
        }
        /// <summary>
        /// Adds empty rows from page position i through 33; i = 30 adds four. Shading tests i % 2,
        /// the same parity as the data rows, whose line count equals their position, so the
        /// alternation continues unbroken.
        /// </summary>
        private void AddBlankLines(int i)
        {
            bool shadeLine = false;
            for (; i < _linesPerPage; i++)
            {
                if ((i % 2 == 0) && _parentDocument.ShowGridLines)
                {
                    shadeLine = true;
                }
                // The date cell and, below, the balance cell keep their black side rules so the
                // table's left and right edges run to the bottom of the page.
                Border dateBorder = new Border();
                dateBorder.BorderBrush = Brushes.Black;
                dateBorder.BorderThickness = new Thickness(.5, 0, 0, 0);
                TextBlock tbDate = new TextBlock();
                tbDate.TextWrapping = TextWrapping.WrapWithOverflow;
                tbDate.Padding = new Thickness(0, 0, 0, 0);
                tbDate.TextAlignment = TextAlignment.Center;
                if (shadeLine)
                    tbDate.Background = Brushes.Gainsboro;
                dateBorder.Child = tbDate;
                DateColumn.Children.Add(dateBorder);
                TextBlock tbDescription = new TextBlock();
                tbDescription.TextWrapping = TextWrapping.WrapWithOverflow;
                tbDescription.Padding = new Thickness(0);
                if (shadeLine)
                    tbDescription.Background = Brushes.Gainsboro;
                DescriptionOfServiceColumn.Children.Add(tbDescription);
                TextBlock tbAmount = new TextBlock();
                tbAmount.Style = (Style)FindResource("tbDetailAmounts");
                if (shadeLine)
                    tbAmount.Background = Brushes.Gainsboro;
                AmountColumn.Children.Add(tbAmount);
                TextBlock tbInsuranceBalance = new TextBlock();
                tbInsuranceBalance.Style = (Style)FindResource("tbDetailAmounts");
                if (shadeLine)
                    tbInsuranceBalance.Background = Brushes.Gainsboro;
                InsuranceBalanceColumn.Children.Add(tbInsuranceBalance);
                TextBlock tbpatBalance = new TextBlock();
                tbpatBalance.Style = (Style)FindResource("tbDetailAmounts");
                if (shadeLine)
                    tbpatBalance.Background = Brushes.Gainsboro;
                PatientBalanceColumn.Children.Add(tbpatBalance);
                Border balanceBorder = new Border();
                balanceBorder.BorderBrush = Brushes.Black;
                balanceBorder.BorderThickness = new Thickness(0, 0, .5, 0);

                TextBlock tbBalance = new TextBlock();
                tbBalance.Style = (Style)FindResource("tbDetailAmounts");
                if (shadeLine)
                    tbBalance.Background = Brushes.Gainsboro;
                balanceBorder.Child = tbBalance;
                BalanceColumn.Children.Add(balanceBorder);
                shadeLine = false;
            }
        }
    }
}
