/*
 * Lays out one page of statement lines as a WPF grid. CreateStatementNoDetailBody walks the detail
 * list from a start index, adds a RowDefinition and a set of cells per entry to DetailsContainer,
 * and returns the NoDetailBody section that hosts that grid. Ordinary entries fill columns 0 to 10
 * with date, patient first name, provider, code, description and six money amounts, while
 * dunning-message entries put bold text across the row. When the page is not filled, AddBlankLines
 * pads the rest with empty cells, so a short page still gets rows up to index 33. The out
 * parameter nextStart tells the caller where the next page begins, or equals the list count once
 * every entry has been drawn.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;
using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;

namespace GalraNo.Epm.Components.PrintDocuments
{
    public partial class RealStatementNoDetailBody : UserControl
    {
        /// <summary>
        /// Page size in grid rows. It caps the loop at 34 entries, but the page-full check breaks
        /// after rowNumber passes 33, so at most 33 ordinary entries land on one page and blank
        /// padding also stops at row 33.
        /// </summary>
        private const int _linesPerPage = 34;
        /// <summary>
        /// Set at the start of each CreateStatementNoDetailBody call. Both that method and
        /// AddBlankLines read ShowGridLines from it, so AddBlankLines only works after this field
        /// has been assigned.
        /// </summary>
        private StatementDocument _parentDocument;

        public RealStatementNoDetailBody()
        {
            // Loads the XAML that creates DetailsContainer and NoDetailBody and makes the resource
            // styles that FindResource looks up by key available.
            InitializeComponent();
        }

        /// <summary>
        /// Appends rows to DetailsContainer and never removes any, so a second call on the same
        /// instance adds to the grid already built. The loop bound is startPostion plus 34, clipped
        /// to the list count; for example, start 40 with 50 entries stops at index 50. If
        /// startPostion is at or past the count, the loop does not run and the whole page becomes
        /// blank rows.
        /// </summary>
        public Section CreateStatementNoDetailBody(List<StatementDetails> statementDetails, int startPostion,
            StatementDocument parentDocument, out int nextStart)
        {
            // Must come before AddBlankLines runs, because that method reads the parent document
            // for its shading rule.
            _parentDocument = parentDocument;

            StatementDetails details;
            // rows is the grid row index and rowNumber is the page line counter. Both start at 1
            // and are incremented together, so they always hold the same value here, and the first
            // entry goes in grid row 1.
            var rows = 1;
            var rowNumber = 1;
            var shading = false;
            int endLoopPosition = startPostion + _linesPerPage;
            if (endLoopPosition > statementDetails.Count())
            {
                endLoopPosition = statementDetails.Count();
            }
            // Overwritten when a dunning row is drawn, when the page fills, or when the page ends
            // short (set to the count).
            nextStart = 0;
            for (var i = startPostion; i < endLoopPosition; i++)
            {
                details = statementDetails[i];

                // Shading turns on for even grid rows only when the parent shows grid lines. It is
                // cleared again at the end of each row, which keeps odd rows unshaded and gives
                // alternating bands.
                if (rows % 2 == 0 && _parentDocument.ShowGridLines)
                {
                    shading = true;
                }
                //create a new row for the row that contains information  

                var newRow = new RowDefinition();
                // Auto height lets each row size to its content instead of sharing space equally
                // with the other rows.
                newRow.Height = GridLength.Auto;
                DetailsContainer.RowDefinitions.Add(newRow);

                //create a border for the "date" column  
                var detailTextBorder = new Border();
                detailTextBorder.BorderBrush = Brushes.Black;
                // Only a 0.5 left edge is drawn here. The matching right edge comes from the
                // bdrRightStyle border on the last cell of the row.
                detailTextBorder.BorderThickness = new System.Windows.Thickness(0.5, 0, 0, 0);

                var detailText = new TextBlock();
                detailText.Padding = new System.Windows.Thickness(0.5, 0, 0, 0);
                detailText.TextAlignment = TextAlignment.Center;
                if (shading)
                {
                    detailText.Background = Brushes.Gainsboro;
                }
                detailText.Text = Utilities.FormatDate(details.Date);
                detailTextBorder.Child = detailText;

                // The date border sits in column 0 of the current row. Shading goes on the inner
                // TextBlock, not the border.
                detailTextBorder.SetValue(Grid.RowProperty, rows);
                detailTextBorder.SetValue(Grid.ColumnProperty, 0);
                DetailsContainer.Children.Add(detailTextBorder);

                var providerText = new TextBlock();
                providerText.TextWrapping = TextWrapping.NoWrap;
                providerText.Style = (Style)FindResource("tbStmtNoDetail");
	            if (shading)
	            {
		            providerText.Background = Brushes.Gainsboro;
	            }

	            providerText.SetValue(Grid.RowProperty, rows);
                providerText.SetValue(Grid.ColumnProperty, 1);
                // A dunning entry uses the patient first name field as its message text and shows
                // it in bold. It gets no provider, code, description or amount cells.
                if (details.IsDunningMessage)
                {

                    //change border to be right border  
                    var detailTextRightBorder = new Border();
                    detailTextRightBorder.Style = (Style)FindResource("bdrRightStyle");

                    // These Grid settings on providerText have no effect once it becomes the child
                    // of a Border, because a Grid only reads attached properties from its direct
                    // children. The span that counts is the one set on the border below.
                    providerText.SetValue(Grid.ColumnSpanProperty, 11);
                    if (details.PatientFirstName != null)
                        providerText.Text = details.PatientFirstName;
                    else
                        providerText.Text = "";
                    providerText.FontWeight = FontWeights.Bold;

                    detailTextRightBorder.Child = providerText;
                    detailTextRightBorder.SetValue(Grid.RowProperty, rows);
                    // No column is set, so the border takes the default column 0 and spans columns
                    // 0 to 10. It overlaps the date cell and supplies the row's right edge.
                    detailTextRightBorder.SetValue(Grid.ColumnSpanProperty, 11);
                    DetailsContainer.Children.Add(detailTextRightBorder);
                }
                else
                {
                    if (details.PatientFirstName != null)
                        providerText.Text = details.PatientFirstName;
                    else
                        providerText.Text = "";
                    DetailsContainer.Children.Add(providerText);
                }

                if (details.IsDunningMessage)
                {
                    // A dunning row moves nextStart past itself. It also advances both counters,
                    // but it skips the page-full check further down.
                    nextStart = i + 1;
                    rows++;
                    rowNumber++;
                    shading = false;
                }
                else
                {
                    //second piece of Date column is the TextBlock to hold the provider name  
                    var providerTextBlock = new TextBlock();
                    providerTextBlock.TextWrapping = TextWrapping.NoWrap;
                    providerTextBlock.Style = (Style)FindResource("tbStmtNoDetail");
					if (shading)
					{
						providerTextBlock.Background = Brushes.Gainsboro;
					}
					if (details.ProviderLastname != null)
                        providerTextBlock.Text = details.ProviderLastname;
                    else
                        providerTextBlock.Text = "";
                    providerTextBlock.SetValue(Grid.RowProperty, rows);
                    providerTextBlock.SetValue(Grid.ColumnProperty, 2);
                    DetailsContainer.Children.Add(providerTextBlock);

                    //add a code text block  

                    var codeText = new TextBlock();
                    codeText.Style = (Style)FindResource("tbStmtNoDetail");
                    codeText.TextAlignment = TextAlignment.Center;
					if (shading)
					{
						codeText.Background = Brushes.Gainsboro;
					}

					if (details.CPT4 != null)
                        codeText.Text = details.CPT4;
                    else
                        codeText.Text = "";
                    codeText.SetValue(Grid.RowProperty, rows);
                    codeText.SetValue(Grid.ColumnProperty, 3);
                    DetailsContainer.Children.Add(codeText);

                    //add a description text block  
                    var descriptionText = new TextBlock();
                    descriptionText.Style = (Style)FindResource("tbStmtNoDetail");
                    descriptionText.TextWrapping = TextWrapping.NoWrap;
					if (shading)
					{
						descriptionText.Background = Brushes.Gainsboro;
					}
					// A fixed width combined with NoWrap keeps long descriptions on one line. Text
					// past 150 units is clipped rather than pushing the row taller.
					descriptionText.Width = 150;
                    descriptionText.Text = details.Description;
                    descriptionText.SetValue(Grid.RowProperty, rows);
                    descriptionText.SetValue(Grid.ColumnProperty, 4);
                    DetailsContainer.Children.Add(descriptionText);

                    //add amounts text blocks for all amount textblocks for the detail line  
                    var amountText = new TextBlock();
                    amountText.Style = (Style)FindResource("tbDetailAmounts");
					if (shading)
					{
						amountText.Background = Brushes.Gainsboro;
					}
					if (details.Amount != null)
                        amountText.Text = Utilities.FormatMoney(details.Amount);
                    else
                        amountText.Text = "";
                    // Any formatted amount of 12 or more characters drops to font size 10 so it
                    // fits the column. An 11-character value keeps the size from tbDetailAmounts.
                    // The same rule repeats for each of the six amount columns.
                    if (amountText.Text.Length >= 12)
                    {
                        amountText.FontSize = 10;
                    }
                    amountText.SetValue(Grid.RowProperty, rows);
                    amountText.SetValue(Grid.ColumnProperty, 5);
                    DetailsContainer.Children.Add(amountText);

                    var insurancePayText = new TextBlock();
                    insurancePayText.Style = (Style)FindResource("tbDetailAmounts");
					if (shading)
					{
						insurancePayText.Background = Brushes.Gainsboro;
					}
					if (details.InsurancePay != null)
                        insurancePayText.Text = Utilities.FormatMoney(details.InsurancePay);
                    else
                        insurancePayText.Text = "";
                    if (insurancePayText.Text.Length >= 12)
                    {
                        insurancePayText.FontSize = 10;
                    }
                    insurancePayText.SetValue(Grid.RowProperty, rows);
                    insurancePayText.SetValue(Grid.ColumnProperty, 6);
                    DetailsContainer.Children.Add(insurancePayText);

                    var selfPayText = new TextBlock();
                    selfPayText.Style = (Style)FindResource("tbDetailAmounts");
					if (shading)
					{
						selfPayText.Background = Brushes.Gainsboro;
					}
					if (details.SelfPay != null)
                        selfPayText.Text = Utilities.FormatMoney(details.SelfPay);
                    else
                        selfPayText.Text = "";
                    if (selfPayText.Text.Length >= 12)
                    {
                        selfPayText.FontSize = 10;
                    }
                    selfPayText.SetValue(Grid.RowProperty, rows);
                    selfPayText.SetValue(Grid.ColumnProperty, 7);
                    DetailsContainer.Children.Add(selfPayText);

                    var adjustmentsText = new TextBlock();
                    adjustmentsText.Style = (Style)FindResource("tbDetailAmounts");
					if (shading)
					{
						adjustmentsText.Background = Brushes.Gainsboro;
					}
					if (details.AdjRef != null)
                        adjustmentsText.Text = Utilities.FormatMoney(details.AdjRef);
                    else
                        adjustmentsText.Text = "";
                    if (adjustmentsText.Text.Length >= 12)
                    {
                        adjustmentsText.FontSize = 10;
                    }
                    adjustmentsText.SetValue(Grid.RowProperty, rows);
                    adjustmentsText.SetValue(Grid.ColumnProperty, 8);
                    DetailsContainer.Children.Add(adjustmentsText);

                    var insuranceBalanceText = new TextBlock();
                    insuranceBalanceText.Style = (Style)FindResource("tbDetailAmounts");
					if (shading)
					{
						insuranceBalanceText.Background = Brushes.Gainsboro;
					}
					if (details.InsuranceBalance != null)
                        insuranceBalanceText.Text = Utilities.FormatMoney(details.InsuranceBalance);
                    else
                        insuranceBalanceText.Text = "";
                    if (insuranceBalanceText.Text.Length >= 12)
                    {
                        insuranceBalanceText.FontSize = 10;
                    }
                    insuranceBalanceText.SetValue(Grid.RowProperty, rows);
                    insuranceBalanceText.SetValue(Grid.ColumnProperty, 9);
                    DetailsContainer.Children.Add(insuranceBalanceText);

                    //the balance text block is the one that gets the right border on it  
                    var balanceTextBorder = new Border();
                    // The balance cell is wrapped in a right-bordered Border so the table's right
                    // edge is drawn on column 10, the last column.
                    balanceTextBorder.Style = (Style)FindResource("bdrRightStyle");

					var balanceText = new TextBlock();
                    balanceText.Style = (Style)FindResource("tbDetailAmounts");
					if (shading)
					{
						balanceText.Background = Brushes.Gainsboro;
					}

					if (details.PatientBalance != null)
                        balanceText.Text = Utilities.FormatMoney(details.PatientBalance);
                    else
                        balanceText.Text = "";
                    if (balanceText.Text.Length >= 12)
                    {
                        balanceText.FontSize = 10;
                    }
                    balanceTextBorder.Child = balanceText;
                    balanceTextBorder.SetValue(Grid.RowProperty, rows);
                    balanceTextBorder.SetValue(Grid.ColumnProperty, 10);
                    DetailsContainer.Children.Add(balanceTextBorder);
                    // Resetting here means the next row's shading depends only on its own row
                    // parity.
                    shading = false;

                    rows++;
                    rowNumber++;
                    // Worked example: with start 0 and 50 ordinary entries, rowNumber reaches 34
                    // after index 32. That exceeds 33, so nextStart becomes 33 and the loop stops,
                    // leaving 33 entries in grid rows 1 to 33.
                    if (rowNumber > _linesPerPage - 1)
                    {
                        nextStart = i + 1;
                        break;
                    }
                }
            }

            // Reached with rowNumber below 34 only when the loop ran out of entries before filling
            // the page. nextStart is then set to the count to report that nothing is left. With 10
            // entries from start 0, rowNumber ends at 11, so AddBlankLines fills rows 11 to 33.
            if (rowNumber < _linesPerPage)
            {
                nextStart = statementDetails.Count();
                AddBlankLines(rowNumber);
            }
            // The returned section contains DetailsContainer with all rows added above. The caller
            // places it in the document.
            return NoDetailBody;

        }

        #region BlanaNoLines

        /// <summary>
        /// Takes the first empty grid row index and adds one padded row per index up to 33. Because
        /// that index equals rows at the call site, the shading parity continues the alternation of
        /// the detail rows.
        /// </summary>
        private void AddBlankLines(int i)
        {
            var shading = false;
            for (; i < _linesPerPage; i++)
            {
                // Same banding rule as the detail rows: even indices are shaded when grid lines
                // are on. Here the shading is applied to the borders themselves, since they have
                // no text child.
                if (i % 2 == 0 && _parentDocument.ShowGridLines)
                {
                    shading = true;
                }

                var newRow = new RowDefinition();
                newRow.Height = GridLength.Auto;
                DetailsContainer.RowDefinitions.Add(newRow);

                var dateBorder = new Border();
                dateBorder.BorderBrush = Brushes.Black;
                dateBorder.BorderThickness = new System.Windows.Thickness(0.5, 0, 0, 0);
				if (shading)
				{
					dateBorder.Background = Brushes.Gainsboro;
				}
				// The empty left-bordered cell in column 0 continues the table's left edge down
				// through the blank rows.
				dateBorder.SetValue(Grid.RowProperty, i);
                dateBorder.SetValue(Grid.ColumnProperty, 0);
                DetailsContainer.Children.Add(dateBorder);

                var textBox = new TextBlock();
                textBox.Style = (Style)FindResource("tbNoDetail");
				if (shading)
				{
					textBox.Background = Brushes.Gainsboro;
				}
				textBox.SetValue(Grid.RowProperty, i);
                textBox.SetValue(Grid.ColumnProperty, 1);
                DetailsContainer.Children.Add(textBox);

                var textBox2 = new TextBlock();
                textBox2.Style = (Style)FindResource("tbNoDetail");
				if (shading)
				{
					textBox2.Background = Brushes.Gainsboro;
				}
				textBox2.SetValue(Grid.RowProperty, i);
                textBox2.SetValue(Grid.ColumnProperty, 2);
                DetailsContainer.Children.Add(textBox2);

                var textBox3 = new TextBlock();
                textBox3.Style = (Style)FindResource("tbNoDetail");
				if (shading)
				{
					textBox3.Background = Brushes.Gainsboro;
				}
				textBox3.SetValue(Grid.RowProperty, i);
                textBox3.SetValue(Grid.ColumnProperty, 3);
                DetailsContainer.Children.Add(textBox3);

                var textBox4 = new TextBlock();
				// Columns 4 to 9 get unstyled empty TextBlocks, which exist only to carry the
				// row's background shading.
				if (shading)
				{
					textBox4.Background = Brushes.Gainsboro;
				}
				textBox4.SetValue(Grid.RowProperty, i);
                textBox4.SetValue(Grid.ColumnProperty, 4);
                DetailsContainer.Children.Add(textBox4);

                var textBox5 = new TextBlock();
				if (shading)
				{
					textBox5.Background = Brushes.Gainsboro;
				}
				textBox5.SetValue(Grid.RowProperty, i);
                textBox5.SetValue(Grid.ColumnProperty, 5);
                DetailsContainer.Children.Add(textBox5);
                var textBox6 = new TextBlock();
				if (shading)
				{
					textBox6.Background = Brushes.Gainsboro;
				}
				textBox6.SetValue(Grid.RowProperty, i);
                textBox6.SetValue(Grid.ColumnProperty, 6);
                DetailsContainer.Children.Add(textBox6);
                var textBox7 = new TextBlock();
				if (shading)
				{
					textBox7.Background = Brushes.Gainsboro;
				}
				textBox7.SetValue(Grid.RowProperty, i);
                textBox7.SetValue(Grid.ColumnProperty, 7);
                DetailsContainer.Children.Add(textBox7);
                var textBox8 = new TextBlock();
				if (shading)
				{
					textBox8.Background = Brushes.Gainsboro;
				}
				textBox8.SetValue(Grid.RowProperty, i);
                textBox8.SetValue(Grid.ColumnProperty, 8);
                DetailsContainer.Children.Add(textBox8);
                var textBox9 = new TextBlock();
				if (shading)
				{
					textBox9.Background = Brushes.Gainsboro;
				}
				textBox9.SetValue(Grid.RowProperty, i);
                textBox9.SetValue(Grid.ColumnProperty, 9);
                DetailsContainer.Children.Add(textBox9);

                //the balance text block is the one that gets the right border on it  
                var balanceTextBorder = new Border();
                // The empty right-bordered cell in column 10 continues the table's right edge,
                // matching the balance cell of the detail rows.
                balanceTextBorder.Style = (Style)FindResource("bdrRightStyle");
				if (shading)
				{
					balanceTextBorder.Background = Brushes.Gainsboro;
				}
				balanceTextBorder.SetValue(Grid.RowProperty, i);
                balanceTextBorder.SetValue(Grid.ColumnProperty, 10);
                DetailsContainer.Children.Add(balanceTextBorder);
                // Cleared after each row so only even indices end up shaded.
                shading = false;
            }
        }
        #endregion
    }
}
