/*
 * Lays out one page of account receipt detail rows as a printable Section: each call takes up to
 * 33 rows from the detail list, starting at a given index, and appends one cell per row to each of
 * six column panels (date, patient/account, encounter number, description, payment on account,
 * payment applied). When rows run out, AddBlankLines pads the page to the same height, reading
 * ShowGridLines from the document that CreateAccountReceiptBody stored. The out parameter
 * nextStart gives the index the next page starts at, and equals the list count once every row has
 * been placed.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;

using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;

using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;


namespace GalraNo.Epm.Components.PrintDocuments.Templates
{
    /// <summary>
    /// Interaction logic for AccountRDetailBody.xaml
    /// </summary>
    public partial class AccountRDetailBody : UserControl
    {
        /// <summary>
        /// A loop bound rather than a row count: rows are counted from 1 and the page ends once the
        /// count passes 33, so every page, padded or not, holds 33 lines.
        /// </summary>
        private const int _linesPerPage = 34;
        /// <summary>
        /// Set at the start of CreateAccountReceiptBody so AddBlankLines can read ShowGridLines;
        /// AddBlankLines depends on it having been set first.
        /// </summary>
        private AccountDocument _accountDocument;
        /// <summary>
        /// Truncation limit for the cell being built, reassigned before each text column: 22 for
        /// patient/account, 10 for encounter number, 46 for description.
        /// </summary>
        int _DescMaxLength;
        public AccountRDetailBody()
        {
            InitializeComponent();

        }

        /// <summary>
        /// Returns the Body section from the XAML after appending cells to its column panels, so
        /// each call adds to whatever they already hold. Example with 50 details: a call at 0
        /// renders rows 0–32 and sets nextStart to 33; a call at 33 renders rows 33–49, adds 16
        /// blank lines and sets nextStart to 50. An empty list, or a start at or past the end,
        /// gives 33 blank lines and nextStart equal to the count.
        /// </summary>
        public Section CreateAccountReceiptBody(List<AccountReceiptDetailEntity> AccountDetails, int startPostion, AccountDocument accountDocument, out int nextStart)
        {
            _accountDocument = accountDocument;
            AccountReceiptDetailEntity detail;
            // col numbers this page's rows from 1 and drives shading; it moves in step with
            // linecount, so the padding lines continue the same alternation.
            int col = 1;
            bool shad = false;
            int finalRow = 0;
            // Always one more than the rows already placed; AddBlankLines fills from this value up
            // to 33.
            int linecount = 1;
            nextStart = 0;

            // Determine the row to stop processing based on the linesPerPage and items left to process
            finalRow = startPostion + _linesPerPage;
            // Caps the scan at the end of the list; on a full page the loop stops earlier, after
            // 33 rows.
            if (finalRow > AccountDetails.Count())
                finalRow = AccountDetails.Count();

            for (int row = startPostion; row < finalRow; row++)
            {

                detail = AccountDetails[row];
                // An encounter start that would fall on the last row of a page is moved to the next
                // page; this page is padded and nextStart points at that row.
                if ((linecount == _linesPerPage - 1) && (detail.IsEncounterStart == true))
                {
                    // After 32 rows linecount is 33, so AddBlankLines(33) adds exactly one blank
                    // line and this encounter row opens the next page.
                    nextStart = row;
                    AddBlankLines(linecount);
                    return Body;
                }
                // Even-numbered rows are shaded only when grid lines are on; shad is reset to
                // false at the end of each row.
                if ((col % 2 == 0) && (accountDocument.ShowGridLines == true))
                    shad = true;

                #region Begin Date

                Border brdDate = new Border();
                brdDate.BorderBrush = Brushes.Black;
                brdDate.BorderThickness = new Thickness(.5, 0, 0, 0);

                Border brdDateTransaction = new Border();
                brdDateTransaction.BorderThickness = new Thickness(0, .5, 0, 0);

                TextBlock tbDate = new TextBlock();
                tbDate.TextWrapping = TextWrapping.WrapWithOverflow;
                tbDate.Padding = new Thickness(0);
                tbDate.TextAlignment = TextAlignment.Center;

                if (shad)
                    tbDate.Background = Brushes.Gainsboro;

                // Total lines get no date text; their empty cell goes inside an inner border with
                // a 1-unit top edge.
                if (!detail.IsTotalLine)
                {
                    if (!string.IsNullOrEmpty(detail.Date))
                    {
                        if (detail.Date.Contains(" "))
                        {
                            // A date with a time part keeps everything up to the last slash plus
                            // the last two digits of a four-digit year, dropping the time:
                            // "3/7/2021 10:00:00" becomes "3/7/21", then "03/07/21" after padding.
                            string date = detail.Date.Substring(0, detail.Date.LastIndexOf("/") + 1) + detail.Date.Substring(detail.Date.LastIndexOf("/") + 3, 2);
                            string[] dates = date.Split('/');
                            // int.Parse throws unless all three slash-separated parts are numeric;
                            // each part is printed with at least two digits.
                            date = string.Format("{0:00}/{1:00}/{2:00}", int.Parse(dates[0]), int.Parse(dates[1]), int.Parse(dates[2]));
                            tbDate.Text = date;
                        }
                        else
                        {
                            // A date without a space is read as eight compact digits, year then
                            // month then day: "20210307" becomes "03/07/21". A string shorter than
                            // eight characters makes Substring throw.
                            string yr = detail.Date.Substring(2, 2);
                            string mth = detail.Date.Substring(4, 2);
                            string day = detail.Date.Substring(6, 2);
                            tbDate.Text = mth + "/" + day + "/" + yr;
                        }
                    }
                    // The black left edge of this border draws the table's left rule on every row.
                    brdDate.Child = tbDate;
                    DateColumn.Children.Add(brdDate);
                }
                else
                {

                    brdDateTransaction.BorderThickness = new Thickness(0, 1, 0, 0);
                    brdDateTransaction.Child = tbDate;
                    brdDate.Child = brdDateTransaction;
                    DateColumn.Children.Add(brdDate);
                }

                #endregion Begin Date
                #region Begin Pt/Acct

                // Used only on total lines, where its 1-unit top edge is white, or Gainsboro on a
                // shaded row.
                Border brdPatient = new Border();
                brdPatient.BorderBrush = Brushes.White;
                brdPatient.BorderThickness = new Thickness(0, 1, 0, 0);

                TextBlock tbPatient = new TextBlock();
                tbPatient.TextWrapping = TextWrapping.NoWrap;
                tbPatient.Padding = new Thickness(0);

                // Encounter starts are bold and unindented; other lines are indented 6 units
                // unless they are dunning messages. Both branches set the same limit, so
                // truncation does not depend on the line type.
                if (detail.IsEncounterStart) // format encounter start in bold
                {
                    tbPatient.FontWeight = FontWeights.Bold;
                    _DescMaxLength = 22;
                }
                else
                {
                    if (!detail.IsDunningMessage)
                        tbPatient.Padding = new Thickness(6, 0, 0, 0);
                    _DescMaxLength = 22;
                }
                if (shad)
                {
                    tbPatient.Background = Brushes.Gainsboro;
                    brdPatient.BorderBrush = Brushes.Gainsboro;
                }
                string pt = (detail.AcctPatientName != null) ? detail.AcctPatientName : "";
                // Over-long text keeps limit minus 2 characters plus "...": a 30-character name
                // becomes 20 characters and "...", 23 in all.
                if (pt.Length > _DescMaxLength)
                    pt = pt.Substring(0, _DescMaxLength - 2) + "...";
                tbPatient.Text = pt;

                // Total lines override the padding set above with a right inset of 10 and right
                // alignment.
                if (detail.IsTotalLine) // format Total line
                {
                    tbPatient.FontWeight = FontWeights.Bold;
                    tbPatient.TextAlignment = TextAlignment.Right;
                    tbPatient.Padding = new Thickness(0, 0, 10, 0);
                    brdPatient.Child = tbPatient;
                    AcctPatientNameColumn.Children.Add(brdPatient);
                }
                else
                    AcctPatientNameColumn.Children.Add(tbPatient);

                #endregion End Pt/Acct
                #region Begin EncounterNum
                Border brdEnc = new Border();
                brdEnc.BorderBrush = Brushes.White;
                brdEnc.BorderThickness = new Thickness(0, 1, 0, 0);

                TextBlock tbEnc = new TextBlock();
                tbEnc.TextWrapping = TextWrapping.NoWrap;
                tbEnc.Padding = new Thickness(0);

                if (detail.IsEncounterStart) // format encounter start in bold
                {
                    tbEnc.FontWeight = FontWeights.Bold;
                    _DescMaxLength = 10;
                }
                else
                {
                    if (!detail.IsDunningMessage)
                        tbEnc.Padding = new Thickness(6, 0, 0, 0);
                    _DescMaxLength = 10;
                }
                if (shad)
                {
                    tbEnc.Background = Brushes.Gainsboro;
                    brdEnc.BorderBrush = Brushes.Gainsboro;
                }
                string enc = (detail.EncounterNum != null) ? detail.EncounterNum : "";
                // An encounter number longer than 10 keeps 8 characters plus "..."; descriptions
                // over 46 keep 44.
                if (enc.Length > _DescMaxLength)
                    enc = enc.Substring(0, _DescMaxLength - 2) + "...";
                tbEnc.Text = enc;

                if (detail.IsTotalLine) // format Total line
                {
                    tbEnc.FontWeight = FontWeights.Bold;
                    tbEnc.TextAlignment = TextAlignment.Right;
                    tbEnc.Padding = new Thickness(0, 0, 10, 0);
                    brdEnc.Child = tbEnc;
                    EncNumberColumn.Children.Add(brdEnc);
                }
                else
                    EncNumberColumn.Children.Add(tbEnc);
                #endregion End EncounterNum
                #region Begin Description

                Border brdDes = new Border();
                brdDes.BorderBrush = Brushes.White;
                brdDes.BorderThickness = new Thickness(0, 1, 0, 0);

                TextBlock tbDes = new TextBlock();
                tbDes.TextWrapping = TextWrapping.NoWrap;
                tbDes.Padding = new Thickness(0);

                if (detail.IsEncounterStart) // format encounter start line in bold
                {
                    tbDes.FontWeight = FontWeights.Bold;
                    _DescMaxLength = 46;
                }
                else
                {
                    if (!detail.IsDunningMessage)
                        tbDes.Padding = new Thickness(6, 0, 0, 0);
                    _DescMaxLength = 46;
                }
                if (shad)
                {
                    tbDes.Background = Brushes.Gainsboro;
                    brdDes.BorderBrush = Brushes.Gainsboro;
                }
                string Des = (detail.Description != null) ? detail.Description : "";
                if (Des.Length > _DescMaxLength)
                    Des = Des.Substring(0, _DescMaxLength - 2) + "...";
                tbDes.Text = Des;

                if (detail.IsTotalLine) // format Total line
                {
                    tbDes.FontWeight = FontWeights.Bold;
                    tbDes.TextAlignment = TextAlignment.Right;
                    tbDes.Padding = new Thickness(0, 0, 10, 0);
                    brdDes.Child = tbDes;
                    DescriptionColumn.Children.Add(brdDes);
                }
                else
                    DescriptionColumn.Children.Add(tbDes);

                #endregion Description
                #region Payment On account amount

                Border brdPoa = new Border();
                // FindResource throws if the named style is not reachable from this control's
                // resources.
                brdPoa.Style = (Style)FindResource("bdrTopStyle");

                TextBlock tbPoa = new TextBlock();
                tbPoa.Style = (Style)FindResource("tbDetailAmounts");
                if (shad)
                    tbPoa.Background = Brushes.Gainsboro;
                detail.PayOnAcct = (!string.IsNullOrWhiteSpace(detail.PayOnAcct)) ? Math.Abs(Convert.ToDouble(detail.PayOnAcct)).ToString() : "";
                tbPoa.Text = (detail.PayOnAcct != null) ? Utilities.FormatMoney(detail.PayOnAcct) : "";
                if (detail.IsTotalLine)
                {
                    tbPoa.FontWeight = FontWeights.Bold;

                    brdPoa.Child = tbPoa;
                    PaymentOnAccountColumn.Children.Add(brdPoa);
                }
                else
                {
                    PaymentOnAccountColumn.Children.Add(tbPoa);
                }
                #endregion Payments on account
                #region Payment Amount

                Border brdPayApplied = new Border();
                brdPayApplied.Style = (Style)FindResource("bdrTopStyle");

                TextBlock tbPayApplied = new TextBlock();
                tbPayApplied.Style = (Style)FindResource("tbDetailAmounts");
                if (shad)
                    tbPayApplied.Background = Brushes.Gainsboro;
                // Same normalization for the applied amount, also written back into the detail
                // entity.
                detail.PayApplied = (!string.IsNullOrWhiteSpace(detail.PayApplied)) ? Math.Abs(Convert.ToDouble(detail.PayApplied)).ToString() : "";
                tbPayApplied.Text = (detail.PayApplied != null) ? Utilities.FormatMoney(detail.PayApplied) : "";

                // Every row keeps a 0.5 right edge here, which draws the table's right rule; total
                // lines add a 1-unit top edge.
                if (detail.IsTotalLine)
                {
                    brdPayApplied.BorderThickness = new Thickness(0, 1, 0.5, 0);
                    tbPayApplied.FontWeight = FontWeights.Bold;
                }
                else
                    brdPayApplied.BorderThickness = new Thickness(0, 0, 0.5, 0);

                brdPayApplied.Child = tbPayApplied;
                PaymentAppliedColumn.Children.Add(brdPayApplied);
                #endregion
                shad = false;
                col++;

                // determine how many lines this page can have before we start on a new page
                linecount++;
                
                // After the 33rd row linecount is 34, so nextStart points past that row and the
                // page ends without padding.
                if (linecount > _linesPerPage - 1)
                {
                    nextStart = row + 1;
                    break;
                }

            }

            // Reached only when the rows ran out before the page filled, so the rest is blank and
            // nextStart marks the list as finished.
            if (linecount < _linesPerPage)
            {
                nextStart = AccountDetails.Count();
                AddBlankLines(linecount);
            }
            
            return Body;
        }


        /// <summary>
        /// Appends one blank cell to every column for each line from i to 33, so i = 18 adds 16
        /// lines; the left and right border edges match data rows so the vertical rules reach the
        /// page bottom.
        /// </summary>
        private void AddBlankLines(int i)
        {
            bool shad = false;

            for (; i < _linesPerPage; i++)
            {
                // Shading follows the parity of the line number itself, matching the col-based
                // shading of data rows on the same page.
                if ((i % 2 == 0) && (_accountDocument.ShowGridLines == true))
                    shad = true;

                Border brdDate = new Border();
                brdDate.BorderBrush = Brushes.Black;
                brdDate.BorderThickness = new Thickness(.5, 0, 0, 0);

                TextBlock tbDate = new TextBlock();
                tbDate.TextWrapping = TextWrapping.WrapWithOverflow;
                tbDate.Padding = new Thickness(0);
                tbDate.TextAlignment = TextAlignment.Center;

                if (shad)
                    tbDate.Background = Brushes.Gainsboro;
                brdDate.Child = tbDate;
                DateColumn.Children.Add(brdDate);

                #region Patient
                TextBlock tbPatient = new TextBlock();
                tbPatient.TextWrapping = TextWrapping.WrapWithOverflow;
                tbPatient.Padding = new Thickness(0);
                if (shad)
                    tbPatient.Background = Brushes.Gainsboro;
                AcctPatientNameColumn.Children.Add(tbPatient);
                #endregion enc start
                #region Encounter Num
                TextBlock tbEncnum = new TextBlock();
                tbEncnum.TextWrapping = TextWrapping.WrapWithOverflow;
                tbEncnum.Padding = new Thickness(0);
                if (shad)
                    tbEncnum.Background = Brushes.Gainsboro;
                EncNumberColumn.Children.Add(tbEncnum);
                #endregion
                #region Description
                TextBlock tbDes = new TextBlock();
                tbDes.TextWrapping = TextWrapping.WrapWithOverflow;
                tbDes.Padding = new Thickness(0);
                if (shad)
                    tbDes.Background = Brushes.Gainsboro;
                DescriptionColumn.Children.Add(tbDes);
                #endregion
                #region Payment On account amount

                TextBlock tbPOA = new TextBlock();
                tbPOA.Style = (Style)FindResource("tbDetailAmounts");
                if (shad)
                    tbPOA.Background = Brushes.Gainsboro;
                PaymentOnAccountColumn.Children.Add(tbPOA);
                #endregion Payments on account
                #region Payments Amount

                Border brdPayApplied = new Border();
                brdPayApplied.BorderBrush = Brushes.Black;
                brdPayApplied.BorderThickness = new Thickness(0, 0, .5, 0);

                TextBlock tbPayApplied = new TextBlock();
                tbPayApplied.Style = (Style)FindResource("tbDetailAmounts");
                if (shad)
                    tbPayApplied.Background = Brushes.Gainsboro;
                brdPayApplied.Child = tbPayApplied;
                PaymentAppliedColumn.Children.Add(brdPayApplied);
                #endregion

                shad = false;
            }

            // Add last vertical border stick
            Border brdLast = new Border();
            brdLast.BorderBrush = Brushes.Black;
            brdLast.BorderThickness = new Thickness(0, 0, .5, 0);
        }
    }
}
