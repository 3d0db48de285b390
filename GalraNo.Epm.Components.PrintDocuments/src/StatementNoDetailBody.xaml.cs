/*
 * Lays out one printed page of statement lines in a WPF grid, with one row for each
 * BudgetStatementDetails record from a given start index. CreateStatementNoDetailBody builds
 * eleven cells for an ordinary record (date, patient name, provider, CPT, description and six
 * amounts) or one wide cell for a dunning message. It truncates long text and counts an extra line
 * whenever Utilities.IsTextTrimmed finds text wider than its block. It stops when its 32-line
 * budget runs out and returns through nextStart the index of the first record not drawn; a value
 * equal to the list length means nothing remains. A page that ends early is padded by
 * AddBlankLines, which reads ShowGridLines from the parent document that the main method stores
 * first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Controls.Primitives;
using System.Windows.Media;
using GalraNo.Epm.Components.PrintDocuments.Models;
using GalraNo.Epm.Components.PrintDocuments.Documents;

namespace GalraNo.Epm.Components.PrintDocuments
{
    /// <summary>
    /// Interaction logic for StatementNoDetailBody.xaml
    /// </summary>
    public partial class StatementNoDetailBody : UserControl
    {
        /// <summary>
        /// The page budget in printed lines, and the lengths past which patient name, provider and
        /// description are cut to one character fewer plus "...", giving 9 + 3 and 29 + 3
        /// characters.
        /// </summary>
        const int _linesPerPage = 32;
        const int _PatNameMaxLength = 10;
        const int _ProviderMaxLength = 10;
        const int _DescMaxLength = 30;

        /// <summary>
        /// Set at the start of each CreateStatementNoDetailBody call so that AddBlankLines can read
        /// ShowGridLines; AddBlankLines relies on it being set before it runs.
        /// </summary>
        private BudgetDocument _parentDocument;

        public StatementNoDetailBody()
        {
            InitializeComponent();
        }

        /// <summary>
        /// This method fills the statement body with up to one page of detail lines
        /// </summary>
        /// <param name="budgetDetails"></param>
        /// <param name="startPostion"></param>
        /// <param name="parentDocument"></param>
        /// <param name="nextStart"></param>
        /// <returns></returns>
        public Section CreateStatementNoDetailBody(List<BudgetStatementDetails> budgetDetails, int startPostion, BudgetDocument parentDocument, out int nextStart)
        {
            _parentDocument = parentDocument;

            BudgetStatementDetails budgetRecord;

            // lineNum is the grid row for the next record and starts at 1, so detail rows begin at
            // Grid.Row 1. lines counts printed lines against the budget, also starts at 1, and
            // grows faster than lineNum when text is measured as too wide.
            int lineNum = 1;
            int lines = 1;
            
            // Set only on even lineNum values when the parent document shows grid lines, and reset
            // after each record, so every second row is shaded.
            bool isAlternateLine = false;

            // Caps the records visited at 32 and clamps the end to the list end; for example,
            // start 20 with 30 records gives an end of 30. The line-budget check further down
            // usually stops the loop sooner.
            var endPostion = startPostion + _linesPerPage;
            if (endPostion > budgetDetails.Count())
            {
                endPostion = budgetDetails.Count();
            }

            // Stays 0 unless a dunning row or the page-full break sets it, or the short-page
            // branch after the loop sets it to the list count.
            nextStart = 0;
            for (int i = startPostion; i < endPostion; i++)
            {
                budgetRecord = budgetDetails[i];

                if (((lineNum) % 2 == 0) && (_parentDocument.ShowGridLines))
                {
                    isAlternateLine = true;
                }

                // Rows are appended to DetailsContainer, so each call adds to whatever rows and
                // children the grid already holds.
                RowDefinition rowDefinition = new RowDefinition();
                rowDefinition.Height = GridLength.Auto;
                DetailsContainer.RowDefinitions.Add(rowDefinition);

                Border dateBorder = new Border();
                dateBorder.BorderBrush = Brushes.Black;
                // Only a half-unit left edge is drawn, which gives the vertical rule at the start
                // of the row.
                dateBorder.BorderThickness = new Thickness(0.5, 0, 0, 0);

                TextBlock dateDetail = new TextBlock();
                dateDetail.TextWrapping = TextWrapping.WrapWithOverflow;
                dateDetail.Padding = new Thickness(0);
                dateDetail.TextAlignment = TextAlignment.Center;

                if (isAlternateLine)
                {
                    dateDetail.Background = Brushes.Gainsboro;
                }

                // FormatDate turns either a spaced M/D/YYYY value with a time or a YYYYMMDD string
                // into MM/DD/YY.
                dateDetail.Text = Utilities.FormatDate(budgetRecord.Date);
                dateBorder.Child = dateDetail;

                dateBorder.SetValue(Grid.RowProperty, lineNum);
                dateBorder.SetValue(Grid.ColumnProperty, 0);
                DetailsContainer.Children.Add(dateBorder);

                TextBlock patName = new TextBlock();
                patName.Style = (Style)FindResource("tbNoDetail");

                if (isAlternateLine)
                {
                    patName.Background = Brushes.Gainsboro;
                }

                patName.SetValue(Grid.RowProperty, lineNum);
                patName.SetValue(Grid.ColumnProperty, 1);

                // A dunning row holds free text taken from PatientFirstName, shown without
                // truncation, indented 50 units and spread across 11 columns.
                if (budgetRecord.IsDunningMessage)
                {
                    Border dunningBuilder = new Border();
                    dunningBuilder.Style = (Style)FindResource("bdrRightStyle");
                    dunningBuilder.Padding = new Thickness(50, 0, 0, 0);
                    patName.SetValue(Grid.ColumnSpanProperty, 11);

                    patName.Text = budgetRecord.PatientFirstName != null ? budgetRecord.PatientFirstName : "";

                    dunningBuilder.Child = patName;

                    // No column is set on the border, so Grid places it from column 0 and spans 11
                    // columns in the same row as the date cell.
                    dunningBuilder.SetValue(Grid.RowProperty, lineNum);
                    dunningBuilder.SetValue(Grid.ColumnSpanProperty, 11);
                    DetailsContainer.Children.Add(dunningBuilder);
                }
                else
                {

                    // The test uses the trimmed length but cuts the untrimmed string, so
                    // "Christopher" (11 characters) becomes "Christoph...". A null name becomes
                    // empty text.
                    string patientName = budgetRecord.PatientFirstName != null ? budgetRecord.PatientFirstName : "";

                    if (patientName.Trim().Length > _PatNameMaxLength)
                    {
                        patientName = patientName.Substring(0, (_PatNameMaxLength-1)) + "...";
                    }

                    patName.Text = patientName;
                    patName.TextWrapping = TextWrapping.NoWrap;

                    DetailsContainer.Children.Add(patName);
                }

                // A message row counts one line, plus one more when its text measures wider than
                // its block. This branch never tests the page budget, so the check after the next
                // ordinary record, or the loop's end bound, ends the page; nextStart is set here
                // so that a page ending on a dunning row resumes after it.
                if (budgetRecord.IsDunningMessage)
                {
                    if( Utilities.IsTextTrimmed(patName) ) { lines++; }

                    nextStart = i + 1;
                    lineNum++;
                    lines++;
                    isAlternateLine = false;
                }
                else
                {
                    // The provider last name follows the same 10-character rule as the patient
                    // name, and NoWrap keeps it on one line.
                    TextBlock provider = new TextBlock();
                    provider.Style = (Style)FindResource("tbNoDetail");
                    provider.TextWrapping = TextWrapping.NoWrap;

                    if (isAlternateLine)
                    {
                        provider.Background = Brushes.Gainsboro;
                    }

                    string providerLastName = budgetRecord.ProviderLastname != null ? budgetRecord.ProviderLastname : "";

                    if (providerLastName.Trim().Length > _ProviderMaxLength)
                    {
                        providerLastName = providerLastName.Substring(0, (_ProviderMaxLength - 1)) + "...";
                    }


                    provider.Text = providerLastName; 
                    provider.SetValue(Grid.RowProperty, lineNum);
                    provider.SetValue(Grid.ColumnProperty, 2);

                    // Measured before the block joins the grid, using the block's own font
                    // properties and Width.
                    if (Utilities.IsTextTrimmed(provider)) { lines++; }

                    DetailsContainer.Children.Add(provider);

                    TextBlock CPT = new TextBlock();
                    CPT.Style = (Style)FindResource("tbNoDetail");

                    if (isAlternateLine)
                    {
                        CPT.Background = Brushes.Gainsboro;
                    }

                    // The CPT code is shown as given, without truncation.
                    CPT.Text = budgetRecord.CPT4 != null ? budgetRecord.CPT4 : "";
                    CPT.SetValue(Grid.RowProperty, lineNum);
                    CPT.SetValue(Grid.ColumnProperty, 3);
                    DetailsContainer.Children.Add(CPT);

                    TextBlock description = new TextBlock();
                    description.TextWrapping = TextWrapping.NoWrap;
                    description.Padding = new Thickness(0);
                    // The second assignment wins and leaves a 6-unit left padding.
                    description.Padding = new Thickness(6, 0, 0, 0);

                    if (isAlternateLine)
                    {
                        description.Background = Brushes.Gainsboro;
                    }

                    // A fixed width of 150 gives IsTextTrimmed a real width to compare the text
                    // against.
                    description.Width = 150;

                    string descript = budgetRecord.Description != null ? budgetRecord.Description : "";
                    // Unlike the name checks, this compares the untrimmed length: a 40-character
                    // description becomes its first 29 characters plus "...", 32 characters in
                    // all.
                    if (descript.Length > _DescMaxLength)
                    {
                        descript = descript.Substring(0, 29) + "...";
                    }
                    description.Text = descript;
                    description.SetValue(Grid.RowProperty, lineNum);
                    description.SetValue(Grid.ColumnProperty, 4);
                    DetailsContainer.Children.Add(description);

                    if (Utilities.IsTextTrimmed(description)) { lines++; }

                    TextBlock charges = new TextBlock();
                    charges.Style = (Style)FindResource("tbDetailAmounts");

                    if (isAlternateLine)
                    {
                        charges.Background = Brushes.Gainsboro;
                    }

                    // Amount columns 5 to 10 show FormatMoney output, for example "28" as
                    // "$28.00", or empty text when the field is null.
                    charges.Text = budgetRecord.Amount != null ? Utilities.FormatMoney(budgetRecord.Amount) : "";
                    charges.SetValue(Grid.RowProperty, lineNum);
                    charges.SetValue(Grid.ColumnProperty, 5);
                    DetailsContainer.Children.Add(charges);

                    TextBlock insurancePay = new TextBlock();
                    insurancePay.Style = (Style)FindResource("tbDetailAmounts");

                    if (isAlternateLine)
                    {
                        insurancePay.Background = Brushes.Gainsboro;
                    }

                    insurancePay.Text = budgetRecord.InsurancePay != null ? Utilities.FormatMoney(budgetRecord.InsurancePay) : "";
                    insurancePay.SetValue(Grid.RowProperty, lineNum);
                    insurancePay.SetValue(Grid.ColumnProperty, 6);
                    DetailsContainer.Children.Add(insurancePay);

                    TextBlock patientPay = new TextBlock();
                    patientPay.Style = (Style)FindResource("tbDetailAmounts");

                    if (isAlternateLine)
                    {
                        patientPay.Background = Brushes.Gainsboro;
                    }

                    patientPay.Text = budgetRecord.SelfPay != null ? Utilities.FormatMoney(budgetRecord.SelfPay) : "";
                    patientPay.SetValue(Grid.RowProperty, lineNum);
                    patientPay.SetValue(Grid.ColumnProperty, 7);
                    DetailsContainer.Children.Add(patientPay);

                    TextBlock adjustments = new TextBlock();
                    adjustments.Style = (Style)FindResource("tbDetailAmounts");

                    if (isAlternateLine)
                    {
                        adjustments.Background = Brushes.Gainsboro;
                    }

                    adjustments.Text = budgetRecord.AdjRef != null ? Utilities.FormatMoney(budgetRecord.AdjRef) : "";
                    adjustments.SetValue(Grid.RowProperty, lineNum);
                    adjustments.SetValue(Grid.ColumnProperty, 8);
                    DetailsContainer.Children.Add(adjustments);

                    TextBlock insuranceBalance = new TextBlock();
                    insuranceBalance.Style = (Style)FindResource("tbDetailAmounts");

                    if (isAlternateLine)
                    {
                        insuranceBalance.Background = Brushes.Gainsboro;
                    }

                    insuranceBalance.Text = budgetRecord.InsuranceBalance != null ? Utilities.FormatMoney(budgetRecord.InsuranceBalance) : "";
                    insuranceBalance.SetValue(Grid.RowProperty, lineNum);
                    insuranceBalance.SetValue(Grid.ColumnProperty, 9);
                    DetailsContainer.Children.Add(insuranceBalance);

                    // The patient balance in column 10 sits in a cell styled with bdrRightStyle,
                    // the same style the dunning row uses for its border.
                    Border patientBalanceBorder = new Border();
                    patientBalanceBorder.Style = (Style)FindResource("bdrRightStyle");

                    TextBlock patientBalance = new TextBlock();
                    patientBalance.Style = (Style)FindResource("tbDetailAmounts");

                    if (isAlternateLine)
                    {
                        patientBalance.Background = Brushes.Gainsboro;
                    }

                    patientBalance.Text = budgetRecord.PatientBalance != null ? Utilities.FormatMoney(budgetRecord.PatientBalance) : "";
                    patientBalanceBorder.Child = patientBalance;

                    patientBalanceBorder.SetValue(Grid.RowProperty, lineNum);
                    patientBalanceBorder.SetValue(Grid.ColumnProperty, 10);
                    DetailsContainer.Children.Add(patientBalanceBorder);

                    // Each ordinary record costs one line plus any overflow lines counted above.
                    isAlternateLine = false;
                    lineNum++;
                    lines++;

                    // Breaks when lines passes 31. With no overflow, lines reaches 32 after the
                    // 31st record, so a page holds at most 31 ordinary records; for example, start
                    // 0 with 40 records gives nextStart 31.
                    if (lines > (_linesPerPage -1))
                    {
                        nextStart = i + 1;
                        break;
                    }
                }
            }

            // Ending under budget is only possible when the end was clamped to the list length, so
            // nextStart becomes the count, meaning nothing remains, and the rest of the page is
            // filled with blank rows. An empty list, or a start at or past the end, gives 31 blank
            // rows and nextStart equal to the count.
            if (lines < _linesPerPage)
            {
                nextStart = budgetDetails.Count();
                AddBlankLines(lines);
            }

            // Returns the NoDetailBody section; the rows built above were added to
            // DetailsContainer.
            return NoDetailBody;
        }


        /// <summary>
        /// Adds placeholder rows at Grid.Row i through 31, each with the same 11 cells as a detail
        /// row holding a single space, so borders and shading continue below the last record. When
        /// overflow counts pushed lines past lineNum, that many row indexes between the last detail
        /// row and the first blank row stay unused.
        /// </summary>
        private void AddBlankLines( int i )
        {
            bool isAlternateLine = false;

            for (int j = i; j < _linesPerPage; j++)
            {

                // Shading follows the parity of the row index, the same rule detail rows apply to
                // lineNum, so the stripes stay in step.
                if (((j) % 2 == 0) && (_parentDocument.ShowGridLines))
                {
                    isAlternateLine = true;
                }

                RowDefinition rowDefinition = new RowDefinition();
                rowDefinition.Height = GridLength.Auto;
                DetailsContainer.RowDefinitions.Add(rowDefinition);

                Border dateBorder = new Border();
                dateBorder.BorderBrush = Brushes.Black;
                dateBorder.BorderThickness = new Thickness(0.5, 0, 0, 0);

                TextBlock dateDetail = new TextBlock();
                dateDetail.TextWrapping = TextWrapping.WrapWithOverflow;
                dateDetail.Padding = new Thickness(0);
                dateDetail.TextAlignment = TextAlignment.Center;

                if (isAlternateLine)
                {
                    dateDetail.Background = Brushes.Gainsboro;
                }

                dateDetail.Text = " ";
                dateBorder.Child = dateDetail;

                dateBorder.SetValue(Grid.RowProperty, j);
                dateBorder.SetValue(Grid.ColumnProperty, 0);
                DetailsContainer.Children.Add(dateBorder);

                TextBlock patName = new TextBlock();
                patName.Style = (Style)FindResource("tbNoDetail");

                if (isAlternateLine)
                {
                    patName.Background = Brushes.Gainsboro;
                }

                patName.Text = " ";

                patName.SetValue(Grid.RowProperty, j);
                patName.SetValue(Grid.ColumnProperty, 1);
                DetailsContainer.Children.Add(patName);

                TextBlock provider = new TextBlock();
                provider.Style = (Style)FindResource("tbNoDetail");

                if (isAlternateLine)
                {
                    provider.Background = Brushes.Gainsboro;
                }

                provider.Text = " ";
                provider.SetValue(Grid.RowProperty, j);
                provider.SetValue(Grid.ColumnProperty, 2);
                DetailsContainer.Children.Add(provider);

                TextBlock CPT = new TextBlock();
                CPT.Style = (Style)FindResource("tbNoDetail");

                if (isAlternateLine)
                {
                    CPT.Background = Brushes.Gainsboro;
                }

                CPT.Text = " ";
                CPT.SetValue(Grid.RowProperty, j);
                CPT.SetValue(Grid.ColumnProperty, 3);
                DetailsContainer.Children.Add(CPT);

                TextBlock description = new TextBlock();
                // Unlike a detail description, this cell wraps and has no fixed width.
                description.TextWrapping = TextWrapping.WrapWithOverflow;
                description.Padding = new Thickness(0);

                if (isAlternateLine)
                {
                    description.Background = Brushes.Gainsboro;
                }

                description.Text = " ";
                description.SetValue(Grid.RowProperty, j);
                description.SetValue(Grid.ColumnProperty, 4);
                DetailsContainer.Children.Add(description);

                TextBlock charges = new TextBlock();
                charges.Style = (Style)FindResource("tbDetailAmounts");

                if (isAlternateLine)
                {
                    charges.Background = Brushes.Gainsboro;
                }

                charges.Text = " ";
                charges.SetValue(Grid.RowProperty, j);
                charges.SetValue(Grid.ColumnProperty, 5);
                DetailsContainer.Children.Add(charges);

                TextBlock insurancePay = new TextBlock();
                insurancePay.Style = (Style)FindResource("tbDetailAmounts");

                if (isAlternateLine)
                {
                    insurancePay.Background = Brushes.Gainsboro;
                }

                insurancePay.Text = " ";
                insurancePay.SetValue(Grid.RowProperty, j);
                insurancePay.SetValue(Grid.ColumnProperty, 6);
                DetailsContainer.Children.Add(insurancePay);

                TextBlock patientPay = new TextBlock();
                patientPay.Style = (Style)FindResource("tbDetailAmounts");

                if (isAlternateLine)
                {
                    patientPay.Background = Brushes.Gainsboro;
                }

                patientPay.Text = " ";
                patientPay.SetValue(Grid.RowProperty, j);
                patientPay.SetValue(Grid.ColumnProperty, 7);
                DetailsContainer.Children.Add(patientPay);

                TextBlock adjustments = new TextBlock();
                adjustments.Style = (Style)FindResource("tbDetailAmounts");

                if (isAlternateLine)
                {
                    adjustments.Background = Brushes.Gainsboro;
                }

                adjustments.Text = " ";
                adjustments.SetValue(Grid.RowProperty, j);
                adjustments.SetValue(Grid.ColumnProperty, 8);
                DetailsContainer.Children.Add(adjustments);

                TextBlock insuranceBalance = new TextBlock();
                insuranceBalance.Style = (Style)FindResource("tbDetailAmounts");

                if (isAlternateLine)
                {
                    insuranceBalance.Background = Brushes.Gainsboro;
                }

                insuranceBalance.Text = " ";
                insuranceBalance.SetValue(Grid.RowProperty, j);
                insuranceBalance.SetValue(Grid.ColumnProperty, 9);
                DetailsContainer.Children.Add(insuranceBalance);

                Border patientBalanceBorder = new Border();
                patientBalanceBorder.Style = (Style)FindResource("bdrRightStyle");

                TextBlock patientBalance = new TextBlock();
                patientBalance.Style = (Style)FindResource("tbDetailAmounts");

                if (isAlternateLine)
                {
                    patientBalance.Background = Brushes.Gainsboro;
                }

                patientBalance.Text = " ";
                patientBalanceBorder.Child = patientBalance;

                patientBalanceBorder.SetValue(Grid.RowProperty, j);
                patientBalanceBorder.SetValue(Grid.ColumnProperty, 10);
                DetailsContainer.Children.Add(patientBalanceBorder);


                isAlternateLine = false;
            }
        }

    }
}
