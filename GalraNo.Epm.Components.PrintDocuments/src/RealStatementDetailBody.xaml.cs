/*
 * Lays out one printed page of statement detail lines as rows of the DetailsContainer grid and
 * returns the Body section that holds them. CreateStatementBody walks the detail list from a start
 * index, writes up to 33 rows, and reports through nextStart where the following page must begin,
 * so a caller pages through the list by feeding nextStart back in. A short page is padded by
 * AddBlankLines so that every page fills grid rows 1 through 33 with the same even-row shading.
 * Both methods read ShowGridLines from the parent document, which CreateStatementBody stores
 * before it builds any row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Epm.Components.PrintDocuments.Documents;
using GalraNo.Epm.Components.PrintDocuments.Models;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;

namespace GalraNo.Epm.Components.PrintDocuments
{

    /// <summary>
    /// Interaction logic for RealStatementDetailBody.xaml
    /// </summary>
    public partial class RealStatementDetailBody 
    {
        /// <summary>
        /// Grid rows run from 1 to 33, so 34 is one past the last row index; it also caps how many
        /// list items one call examines.
        /// </summary>
        private const int _linesPerPage = 34;
        /// <summary>
        /// A non-dunning description longer than this is cut to this many characters plus an
        /// ellipsis.
        /// </summary>
        private const int _maxDetailSize = 76;
        /// <summary>
        /// Set by CreateStatementBody and read by AddBlankLines for ShowGridLines, so AddBlankLines
        /// must not run before it is assigned.
        /// </summary>
        private Documents.StatementDocument _parentDocument;

        /// <summary>
        /// Default Constructor that call the initialize component
        /// </summary>
        public RealStatementDetailBody()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Returns the Body section after filling DetailsContainer from statementDetails, starting
        /// at startPostion; nextStart receives the index of the first item not printed, or the list
        /// count once the list is used up. Example: 50 items from index 0 fill rows 1 to 33 and
        /// give nextStart 33; a second call from 33 fills 17 rows, pads rows 18 to 33 and gives
        /// nextStart 50. Rows are only appended to DetailsContainer, never removed here.
        /// </summary>
        public Section CreateStatementBody(List<StatementDetails> statementDetails, int startPostion, Documents.StatementDocument parentDocument, out int nextStart)
        {
            _parentDocument = parentDocument;
            StatementDetails detail;
            // rowCounter is the grid row index and actualLines the count of used lines; both start
            // at 1 and are raised together, so they stay equal.
            var rowCounter = 1;
            var draw = false;

            var endPosition = 0;
            var actualLines = 1;
            nextStart = 0;

            // At most 34 items are examined, fewer near the end of the list; if startPostion is
            // already at or past the end, the loop does not run and the whole page is padded
            // blank.
            endPosition = startPostion + _linesPerPage;
            if (endPosition > statementDetails.Count())
            {
                endPosition = statementDetails.Count();
            }

            for (var i = startPostion; i < endPosition; i++)
            {
                detail = statementDetails[i];

                // An encounter header that would fall on the last row of a page is moved to the
                // next page; this page is padded and nextStart points at that header.
                if (actualLines == _linesPerPage - 1 && detail.IsEncounterStart) //if the first item in the next statement is a header it is the last item for the page, so it will be printed on its own page
                {
                    nextStart = i;
                    AddBlankLines(actualLines);
                    return Body;
                }

                // Shading is only set on even row numbers when the parent document asks for grid
                // lines, and draw is cleared after each row, so shaded and plain rows alternate.
                if (rowCounter%2 == 0 && _parentDocument.ShowGridLines)
                {
                    draw = true;
                }
                
                //Create a newRow (grid)
                var row1 = new RowDefinition();
                row1.Height = GridLength.Auto;
                DetailsContainer.RowDefinitions.Add(row1);

                //set up the date column
                var dateR = new Border();
                dateR.BorderBrush = Brushes.Black;
                dateR.BorderThickness = new Thickness(.5, 0, 0, 0);
                dateR.SetValue(Grid.RowProperty, rowCounter);
                dateR.SetValue(Grid.ColumnProperty, 0);

                var date = new TextBlock();
                date.TextWrapping = TextWrapping.NoWrap;
                date.TextAlignment = TextAlignment.Center;

                if (draw)
                {
                    date.Background = Brushes.Gainsboro;
                }
                if (detail.IsEncounterStart)
                {
                    date.FontWeight = FontWeights.Bold;
                }

                // A total line never shows a date, and a null or empty date leaves the cell blank.
                if (!detail.IsTotalLine && (!string.IsNullOrEmpty(detail.Date)))
                {
                    date.Text = Utilities.FormatDate(detail.Date);
                }

                dateR.Child = date;

                DetailsContainer.Children.Add(dateR);

                var descriptionOfMaterial = new TextBlock();
                descriptionOfMaterial.Padding = new Thickness(0);
                descriptionOfMaterial.SetValue(Grid.RowProperty, rowCounter);
                descriptionOfMaterial.SetValue(Grid.ColumnProperty, 1);
                if (detail.IsEncounterStart)
                {
                    descriptionOfMaterial.FontWeight = FontWeights.Bold;
                }
                else
                {
                    // Ordinary lines are indented by 6 units, while encounter headers stay flush
                    // and bold.
                    descriptionOfMaterial.Padding = new Thickness(6, 0, 0, 0);
                }

                if (draw)
                {
                    descriptionOfMaterial.Background = Brushes.Gainsboro;
                }

                // This writes back into the caller's StatementDetails object, so the shortened
                // text stays on it; a 100-character description becomes 76 characters plus "..."
                // (79 in all). Dunning messages keep their full text.
                if (!detail.IsDunningMessage && detail.Description != null && detail.Description.Length > _maxDetailSize)
                {
                    detail.Description = detail.Description.Substring(0, _maxDetailSize) + "...";
                }

                descriptionOfMaterial.Text = (detail.Description!=null) ?detail.Description:"";

                // A total line shows its label bold and right-aligned in the description column,
                // beside the bold sums.
                if (detail.IsTotalLine)
                {
                    descriptionOfMaterial.FontWeight = FontWeights.Bold;
                    descriptionOfMaterial.TextAlignment = TextAlignment.Right;
                    descriptionOfMaterial.Padding = new Thickness(0, 0, 10.0, 0);
                    DetailsContainer.Children.Add(descriptionOfMaterial);
                }
                else if (detail.IsDunningMessage)
                {
                    // A dunning message gets no amount cells; its border spans six columns
                    // starting at column 0, since no column is set on it.
                    var descMaterial = new Border();
                    // FindResource throws if the style key cannot be found, so every style named
                    // here must exist in the control's resources.
                    descMaterial.Style = (Style)FindResource("bdrRightStyle");
                    descriptionOfMaterial.FontWeight = FontWeights.Bold;
                    descriptionOfMaterial.SetValue(Grid.ColumnSpanProperty,6);
                    
                    descMaterial.SetValue(Grid.RowProperty, rowCounter);
                    descMaterial.SetValue(Grid.ColumnSpanProperty, 6);

                    descMaterial.Child = descriptionOfMaterial;
                    DetailsContainer.Children.Add(descMaterial);
                }
                else
                {
                    DetailsContainer.Children.Add(descriptionOfMaterial);
                }
                // A dunning row uses one line and moves nextStart past itself, but it skips the
                // 33-row check below, so the loop goes on until the next ordinary row or
                // endPosition.
                if (detail.IsDunningMessage)
                {
                    nextStart = i+ 1;
                    rowCounter++;
                    actualLines++;
                    draw = false;
                }
                else
                {
                    //Set up the AMOUNT column
                    var amountBorder = new Border();
                    var amount = new TextBlock();
                    amount.Style = (Style)FindResource("tbDetailAmounts");
                    if (draw)
                    {
                        amount.Background = Brushes.Gainsboro;
                    }

                    if (detail.IsTotalLine)
                    {
                        // On a total line each money cell gets a 1-unit top border, drawing a rule
                        // above the sums.
                        amountBorder.Style = (Style)FindResource("bdrTopStyle");
                        amountBorder.Padding = new Thickness(0, 1, 0, 0);
                        amountBorder.BorderThickness = new Thickness(0, 1, 0, 0);
                        amount.FontWeight = FontWeights.Bold;
                    }

                    amount.Text = (detail.Amount != null) ? Utilities.FormatMoney(detail.Amount) : "";

                    // Text of 12 or more characters drops to font size 10; the same rule repeats
                    // for each money column.
                    if (amount.Text.Length >= 12)
                    {
                        amount.FontSize = 10;
                    }

                    amountBorder.Child = amount;
                    amountBorder.SetValue(Grid.RowProperty, rowCounter);
                    amountBorder.SetValue(Grid.ColumnProperty, 2);
                    DetailsContainer.Children.Add(amountBorder);

                    //Set up the INS column
                    var insBorder = new Border();
                    var ins = new TextBlock();
                    ins.Style = (Style)FindResource("tbDetailAmounts");
                    if (draw)
                    {
                        ins.Background = Brushes.Gainsboro;
                    }
                    if (detail.IsTotalLine)
                    {
                        insBorder.Style = (Style)FindResource("bdrTopStyle");
                        insBorder.Padding = new Thickness(0, 1, 0, 0);
                        insBorder.BorderThickness = new Thickness(0, 1, 0, 0);
                        ins.FontWeight = FontWeights.Bold;
                    }

                    ins.Text = (detail.InsuranceBalance != null) ? Utilities.FormatMoney(detail.InsuranceBalance) : "";
                    if (ins.Text.Length >= 12)
                    {
                        ins.FontSize = 10;
                    }

                    insBorder.Child = ins;
                    insBorder.SetValue(Grid.RowProperty, rowCounter);
                    insBorder.SetValue(Grid.ColumnProperty, 3);
                    DetailsContainer.Children.Add(insBorder);

                    //Set up the AMT OVER INS column
                    var amtOverInsBorder = new Border();
                    var amtOverIns = new TextBlock();
                    amtOverIns.Style = (Style)FindResource("tbDetailAmounts");
                    if (draw)
                    {
                        amtOverIns.Background = Brushes.Gainsboro;
                    }
                    if (detail.IsTotalLine)
                    {
                        amtOverInsBorder.Style = (Style)FindResource("bdrTopStyle");
                        amtOverInsBorder.Padding = new Thickness(0, 1, 0, 0);
                        amtOverInsBorder.BorderThickness = new Thickness(0, 1, 0, 0);
                        amtOverIns.FontWeight = FontWeights.Bold;
                    }

                    amtOverIns.Text = (detail.PatientBalance != null) ? Utilities.FormatMoney(detail.PatientBalance) : "";
                    if (amtOverIns.Text.Length >= 12)
                    {
                        amtOverIns.FontSize = 10;
                    }

                    amtOverInsBorder.Child = amtOverIns;
                    amtOverInsBorder.SetValue(Grid.RowProperty, rowCounter);
                    amtOverInsBorder.SetValue(Grid.ColumnProperty, 4);
                    DetailsContainer.Children.Add(amtOverInsBorder);

                    //Set up bal column

                    var balBorder = new Border();
                    balBorder.Style = (Style)FindResource("bdrRightStyle");
                    var bal = new TextBlock();
                    bal.Style = (Style)FindResource("tbDetailAmounts");

                    if (draw)
                    {
                        bal.Background = Brushes.Gainsboro;
                    }
                    // A total line sets a 1-unit top and 0.5 right border thickness; other rows
                    // keep the border from bdrRightStyle and only get 0.5 right padding.
                    if (detail.IsTotalLine)
                    {
                        balBorder.Padding = new Thickness(0, 1, .5, 0);
                        balBorder.BorderThickness = new Thickness(0, 1, .5, 0);
                        bal.FontWeight = FontWeights.Bold;
                    }
                    else
                    {
                        balBorder.Padding = new Thickness(0, 0, .5, 0);
                    }


                    bal.Text = (detail.Balance != null) ? Utilities.FormatMoney(detail.Balance) : "";
                    if (bal.Text.Length >= 12)
                    {
                        bal.FontSize = 10;
                    }

                    balBorder.Child = bal;
                    balBorder.SetValue(Grid.RowProperty, rowCounter);
                    balBorder.SetValue(Grid.ColumnProperty, 5);

                    DetailsContainer.Children.Add(balBorder);


                    draw = false;
                    rowCounter++;
                    actualLines++;

                    // After 33 written rows actualLines is 34, so the page is full and nextStart
                    // points at the next unprinted item.
                    if (actualLines > 33)
                    {
                        nextStart = i + 1;
                        break;
                    }
                }
            }

            // actualLines can only be below 34 here when the items ran out before 33 rows were
            // written, so the list is used up and the rest of the page is padded.
            if (actualLines < _linesPerPage)
            {
                nextStart = statementDetails.Count();
                AddBlankLines(actualLines);
            }

            return Body;
        }

        /// <summary>
        /// Fills grid rows i through 33 with empty cells so a short page keeps its full height; i
        /// serves as both line count and grid row, which holds because rowCounter equals
        /// actualLines. Called with 34 or more, it adds nothing.
        /// </summary>
        private void AddBlankLines(int i)
        {
            var draw = false;

            for (; i < _linesPerPage; i++)
            {
                // Uses the same even-row parity as CreateStatementBody, so shading continues
                // without a break from printed rows into blank rows.
                if (i % 2 == 0 && _parentDocument.ShowGridLines)
                    draw = true;


                //Create a newRow (grid)
                var row1 = new RowDefinition();
                row1.Height = GridLength.Auto;
                DetailsContainer.RowDefinitions.Add(row1);

                //set up the date column
                var dateR = new Border();
                dateR.BorderBrush = Brushes.Black;
                dateR.BorderThickness = new Thickness(.5, 0, 0, 0);
                if (draw)
                    dateR.Background = Brushes.Gainsboro;

                dateR.SetValue(Grid.RowProperty, i);
                dateR.SetValue(Grid.ColumnProperty, 0);
                DetailsContainer.Children.Add(dateR);

                var descriptionOfMaterial = new TextBlock();
                descriptionOfMaterial.SetValue(Grid.RowProperty, i);
                descriptionOfMaterial.SetValue(Grid.ColumnProperty, 1);
                if (draw)
                    descriptionOfMaterial.Background = Brushes.Gainsboro;

                DetailsContainer.Children.Add(descriptionOfMaterial);

                //set up the amount column
                var amount = new TextBlock();
                amount.SetValue(Grid.RowProperty, i);
                amount.SetValue(Grid.ColumnProperty, 2);
                if (draw)
                    amount.Background = Brushes.Gainsboro;

                DetailsContainer.Children.Add(amount);

                //set up the ins column
                var ins = new TextBlock();
                ins.SetValue(Grid.RowProperty, i);
                ins.SetValue(Grid.ColumnProperty, 3);
                if (draw)
                    ins.Background = Brushes.Gainsboro;

                DetailsContainer.Children.Add(ins);

                //set up the amt over ins column
                var amtOverIns = new TextBlock();
                amtOverIns.SetValue(Grid.RowProperty, i);
                amtOverIns.SetValue(Grid.ColumnProperty, 4);
                if (draw)
                    amtOverIns.Background = Brushes.Gainsboro;

                DetailsContainer.Children.Add(amtOverIns);

                //set up bal column
                var balBorder = new Border();
                // As on printed rows, only the date cell's left edge and the balance cell's
                // right-edge style carry borders, so the table's outer lines run down the whole
                // page.
                balBorder.Style = (Style)FindResource("bdrRightStyle");

                if (draw)
                    balBorder.Background = Brushes.Gainsboro;

                balBorder.SetValue(Grid.RowProperty, i);
                balBorder.SetValue(Grid.ColumnProperty, 5);

                DetailsContainer.Children.Add(balBorder);

                draw = false;
            }

        }
    }
}
