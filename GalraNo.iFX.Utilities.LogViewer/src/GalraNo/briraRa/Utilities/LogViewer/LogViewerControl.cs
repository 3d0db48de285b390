/*
 * Shows an XML log file in a full grid, lets the user narrow it into a second search-results pane,
 * and exports or copies grid rows as Excel, fixed-width text or CSV. DisplayData reads the file,
 * adds a sequential index child to every event, shows the result in the full grid, then saves a
 * copy with decrypted messages to a temp file. OnSearchClicked reloads that temp file, and
 * BuildSearchFilter reads it again to collect matching event indexes, so a search depends on a
 * file written by an earlier DisplayData. XmlLog, _logFileName, _xmlSearchableFileName and
 * _fullLogHeight carry state between loads, searches and refreshes, and Dispose deletes the temp
 * file.
 */
using System; 
using System.IO;
using System.Linq.Expressions;
using System.Text;
using System.Windows.Forms;
using System.Xml.Serialization;
using Microsoft.Office.Interop.Excel;
using GalraNo.Core.Cryptography;
using GalraNo.iFX.Utilities.LogViewer.Common;
using Microsoft.Win32;
using GalraNo.iFX.Utilities.LogViewer.Controls;
using System.ComponentModel;
using System.Drawing;
using System.Xml.Linq;
using System.Linq;
using GalraNo.iFX.Utilities.LogViewer;
using GalraNo.iFX.Utilities.LogViewer.LogViewer;
using System.Collections.Generic;

namespace GalraNo.briraRa.Utilities.LogViewer
{
    using Utilities = GalraNo.iFX.Utilities.LogViewer.Utilities;

    public partial class LogViewerControl : UserControl
    {

        #region Member Variables

        /// <summary>
        /// Path of the temp XML copy with decrypted messages.
        /// LoadUnencryptedSearchableXmlAndSaveToDiskToReserveMemoryResources writes it, the search
        /// path reads it, and the next load or Dispose deletes it.
        /// </summary>
        private string _xmlSearchableFileName;
        /// <summary>
        /// Only held for a short time. It is set to null right after the temp file is saved and
        /// again after each search, so every search reloads it from disk.
        /// </summary>
        private XElement _xmlLogSearchable;
        /// <summary>
        /// Set once in the constructor from the registry. It only decides whether the Excel export
        /// button may be shown.
        /// </summary>
        private readonly bool _excelExists;
        /// <summary>
        /// The last non-empty file name given to DisplayData. A null or empty argument reuses it,
        /// which is how a refresh reloads the same file.
        /// </summary>
        private string _logFileName;
        /// <summary>
        /// Height of the full grid, taken at the end of each DisplayData. It stays zero until the
        /// first load, and while it is zero the search pane has no 80% height cap.
        /// </summary>
        private int _fullLogHeight;
        #endregion

        #region Constructor

        public LogViewerControl()
        {
            
            InitializeComponent();
            
            // The search pane and its splitter stay hidden until a search with at least one
            // filled-in criterion has run.
            _searchResultsLogControl.Visible = false;
            ngSplitter2.Visible = false;

            // Excel counts as installed when the Excel.Application subkey exists under
            // HKEY_CLASSES_ROOT. Only the subkey's existence is used.
            RegistryKey regKey = Registry.ClassesRoot;
            RegistryKey excelKey = regKey.OpenSubKey("Excel.Application");

            _excelExists = excelKey != null;

            // Passing false adds Refresh and Archived Logs along with the three export buttons.
            // The export buttons start hidden until DisplayData loads rows.
            var toolItems = CreateToolStripItems(false);
            // AddRange takes a ToolStripItem array, so each ToolStripButton is cast before the
            // array is built.
            _fullLogControl.ToolStrip.Items.AddRange((from item in toolItems
                                                      select (ToolStripItem) item).ToArray());

            // FullRowSelect keeps SelectedRows in step with what the user highlights, and the Copy
            // Selected Area menu item reads SelectedRows.
            _fullLogControl.Grid.ContextMenuStrip = CreateGridContextMenu();
            _fullLogControl.Grid.MultiSelect = true;
            _fullLogControl.Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;

            _searchResultsLogControl.FullView = _fullLogControl;

            //auto add items to use.
            _logFilterControl.AddSearchCriteria(new SearchCriteria("DateTime From",null));
            // These names are compared as literal strings in BuildSearchFilter and
            // EnsureDateRangeIfAtLeastOneDateIsPresent, so a renamed criterion stops being
            // filtered on.
            _logFilterControl.AddSearchCriteria(new SearchCriteria("DateTime To",null));
            _logFilterControl.AddSearchCriteria(new SearchCriteria("Level", null));
            _logFilterControl.AddSearchCriteria(new SearchCriteria("Message", null));
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// CreateToolStripItems binds this handler to the full grid's export button, and the
        /// SearchGrid twin below to the search pane's button.
        /// </summary>
        private void OnExportToExcelClickedFullGrid(object sender, EventArgs e)
        {
            ExportToExcel(_fullLogControl.Grid);
        }

        private void OnExportToExcelClickedSearchGrid(object sender, EventArgs e)
        {
            ExportToExcel(_searchResultsLogControl.Grid);
        }

        /// <summary>
        /// Starts Excel over COM, shows it, writes a header row and then the grid cells from row 2,
        /// asks for a file name and saves the workbook there. The finally block runs after a
        /// cancelled dialog too, so Excel is always quit and its COM objects released.
        /// </summary>
        private void ExportToExcel(DataGridView grid)
        {
            var oXL = new Microsoft.Office.Interop.Excel.Application();
            var oWB = oXL.Workbooks.Add();
            oXL.Visible = true;

            Worksheet ws = null;

            try
            {
                var workSheet = (Worksheet)oWB.Sheets["Sheet1"];
                // Falls back to the active sheet when the cast of "Sheet1" gives null.
                ws = workSheet ?? (Worksheet)oWB.ActiveSheet;
                ws.Name = "Exported from Rosetta";

                //Headers
                ws.Cells[1, 1] = "Date and Time";
                ws.Cells[1, 2] = "Logging Level";
                ws.Cells[1, 3] = "Log Message";

                int i;
                // The loop stops one row short of Rows.Count, so the grid's last row is not
                // exported. When the grid allows adding rows, that last row is the new-row
                // placeholder. The text, CSV and copy-all paths use the same bound.
                for (i = 0; i < grid.Rows.Count - 1; i++)
                {
                    int j;
                    // Grid column j goes into Excel column j, and both the first and the last grid
                    // column are skipped. For example, a grid with five columns, 0 to 4, exports
                    // columns 1 to 3 under the three headers written above.
                    for (j = 1; j < grid.Columns.Count - 1; j++)
                    {
                        //This line of code will let excel pad 0's on a date time field.
                        if (j == 1)
                            ws.Cells[i + 2, j] = String.Format("{0}{1}", "'", grid.Rows[i].Cells[j].Value);
                        else
                        ws.Cells[i + 2, j] = grid.Rows[i].Cells[j].Value.ToString();
                    }
                }

                // The proposed name is "RosettaLog_" followed by a 17-digit timestamp from the
                // year down to milliseconds. FilterIndex 3 preselects the filter that lists both
                // .xls and .xlsx.
                var saveDialog = new SaveFileDialog
                                     {
                                         Filter = @"Excel 97-2003 WorkBook|*.xls|Excel WorkBook|*.xlsx|All Excel Files|*.xls;*.xlsx",
                                         FilterIndex = 3,
                                         RestoreDirectory = true,
                                         Title = @"Save Rosetta Log to Excel File",
                                         FileName = String.Format("{0}_{1}", "RosettaLog",
                                                                          DateTime.Now.ToString("yyyyMMddHHmmssfff"))
                                     };
                // On cancel the workbook is not saved, but the finally block still quits Excel.
                if (saveDialog.ShowDialog() != DialogResult.OK) return;

                // Every optional SaveAs argument is Type.Missing except the access mode, which is
                // set to exclusive.
                oWB.SaveAs(saveDialog.FileName, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing,
                            XlSaveAsAccessMode.xlExclusive, Type.Missing, Type.Missing, Type.Missing, Type.Missing,
                            Type.Missing);
            }
            catch (Exception exception)
            {
                ErrorHandler.HandleException(exception, "Fail to save grid contents to excel file");
            }
            finally
            {
                // Excel is quit first and the wrappers are released after that. Collect followed
                // by WaitForPendingFinalizers lets any leftover runtime wrappers finalize so the
                // Excel process can exit.
                oXL.Quit();

                System.Runtime.InteropServices.Marshal.ReleaseComObject(oXL);
                System.Runtime.InteropServices.Marshal.ReleaseComObject(oWB);
                if (ws != null) System.Runtime.InteropServices.Marshal.ReleaseComObject(ws);
                GC.Collect();
                GC.WaitForPendingFinalizers();
            }
        }

        private void OnExportToTextClickedFullGrid(object sender, EventArgs e)
        {
            ExportToText(_fullLogControl.Grid);
        }

        private void OnExportToTextClickedSearchGrid(object sender, EventArgs e)
        {
            ExportToText(_searchResultsLogControl.Grid);
        }

        /// <summary>
        /// Writes each row as fixed-width text: column 1 left-aligned in 23 characters, three
        /// spaces, column 2 left-aligned in 14, three spaces, then the message. For example, level
        /// "INFO" is followed by 10 padding spaces and then the 3 separator spaces. The text is
        /// built before the dialog opens, so a cancel throws the work away.
        /// </summary>
        private void ExportToText(DataGridView grid)
        {
            var sb = new StringBuilder();
            try
            {
                int i;
                for (i = 0; i < grid.Rows.Count - 1; i++)
                {
                    var row = grid.Rows[i];
                    sb.AppendFormat("{0,-23}   {1,-14}   {2}{3}", row.Cells[1].Value, row.Cells[2].Value, row.Cells[3].Value, System.Environment.NewLine);
                }

                var saveDialog = new SaveFileDialog
                {
                    Filter = @"Text Files|*.txt|All Files|*.*",
                    FilterIndex = 1,
                    RestoreDirectory = true,
                    Title = @"Save Rosetta Log To Text File",
                    FileName = String.Format("{0}_{1}", "RosettaLog",
                            DateTime.Now.ToString("yyyyMMddHHmmssfff"))
                };
                if (saveDialog.ShowDialog() != DialogResult.OK) return;

                // StreamWriter with only a path writes UTF-8 and overwrites any file that is
                // already there.
                using (var writer = new StreamWriter(saveDialog.FileName))
                {
                    writer.Write(sb.ToString());
                    writer.Flush();
                }
            }
            catch (Exception exception)
            {
                ErrorHandler.HandleException(exception, "Fail to save grid contents to text file");
            }
        }

        private void OnOnExportToCsvClickedFullGrid(object sender, EventArgs e)
        {
            ExportToCsv(_fullLogControl.Grid);
        }

        private void OnOnExportToCsvClickedSearchGrid(object sender, EventArgs e)
        {
            ExportToCsv(_searchResultsLogControl.Grid);
        }

        /// <summary>
        /// Each row becomes an apostrophe-prefixed column 1, column 2, and the message, separated
        /// by commas. Quotes inside the message are doubled as CSV requires. A message longer than
        /// one Excel cell can hold is split into 32765-character pieces, and every piece after the
        /// first goes on its own line.
        /// </summary>
        private void ExportToCsv(DataGridView grid)
        {
            string message;
            var sb = new StringBuilder();
            try
            {
                int i;
                for (i = 0; i < grid.Rows.Count - 1; i++)
                {
                    DataGridViewRow row = grid.Rows[i];
                    sb.AppendFormat("'{0},{1},", row.Cells[1].Value, row.Cells[2].Value);
                    message = row.Cells[3].Value.ToString();
                    if (message.Contains("\""))
                        message = message.Replace("\"", "\"\"");
                    var messageLength = message.Length / 32765; // Excel's Cells have a limit of 32,765 characters (oddly in its own Documentation its listed at 32,767 characters).

                    // messageLength is the number of full 32765-character pieces, using integer
                    // division. Zero means the whole message fits in one cell, so it is quoted
                    // only if it holds a quote, a comma or a line break.
                    if (messageLength == 0)
                    {
                        if (message.Contains("\"") || message.Contains(",") || message.Contains("\r\n") || message.Contains("\r") || message.Contains("\n"))
                            sb.AppendFormat("\"{0}\"{1}", message, Environment.NewLine);
                        else
                            sb.AppendFormat("{0}{1}", message, Environment.NewLine);
                    }
                    else
                    {
                        // length tracks how many characters are still left after each piece.
                        int length = 0;
                        if (messageLength > 0)
                        {
                            length = message.Length;
                        }
                        // The loop runs messageLength + 1 times. For a 70000-character message
                        // messageLength is 2: pass 0 writes characters 0 to 32764 (length becomes
                        // 37235), pass 1 writes 32765 to 65529 (length 4470), and pass 2 writes
                        // the last 4470 characters through the Substring call that has no length.
                        for (int j = 0; j <= messageLength; j++)
                        {
                            // length is lowered before it is tested, so a value above zero means
                            // characters remain after this piece's full width.
                            length -= 32765;
                            // The first piece stays on the row's own line, after the date and
                            // level fields.
                            if (j == 0)
                                if (message.Contains("\"") || message.Contains(","))
                                    sb.AppendFormat("\"{0}\"{1}", message.Substring(0, 32765), Environment.NewLine);
                                else
                                    sb.AppendFormat("{0}{1}", message.Substring(0, 32765), Environment.NewLine);

                            else if (length > 0)
                            {
                                // Middle pieces are full width. The leading ",," leaves the first
                                // two fields empty so the piece lands in the message column.
                                if (message.Contains("\"") || message.Contains(","))
                                    sb.AppendFormat(",,\"{0}\"{1}", message.Substring((32765 * j), 32765), Environment.NewLine);
                                else
                                    sb.AppendFormat(",,{0}{1}", message.Substring((32765 * j), 32765), Environment.NewLine);
                            }
                            else if (message.Contains("\"") || message.Contains(","))
                                sb.AppendFormat(",,\"{0}\"{1}", message.Substring(32765 * j), Environment.NewLine);
                            else
                                sb.AppendFormat(",,{0}{1}", message.Substring(32765 * j), Environment.NewLine);
                        }
                    }
                }

                var saveDialog = new SaveFileDialog
                {
                    Filter = @"Csv Files|*.csv|Text Files|*.txt|All Files|*.*",
                    FilterIndex = 1,
                    RestoreDirectory = true,
                    Title = @"Save Rosetta Log To Csv File",
                    FileName = String.Format("{0}_{1}", "RosettaLog",
                            DateTime.Now.ToString("yyyyMMddHHmmssfff"))
                };
                if (saveDialog.ShowDialog() != DialogResult.OK) return;

                using (var writer = new StreamWriter(saveDialog.FileName))
                {
                    writer.Write(sb.ToString());
                    writer.Flush();
                }
            }
            catch (Exception exception)
            {
                ErrorHandler.HandleException(exception, "Fail to save grid contents to csv file");
            }
        }

        /// <summary>
        /// The grid is found through the SourceControl of the menu that opened, so one handler
        /// serves both grids. The format matches ExportToText. If anything fails the clipboard is
        /// cleared so no partial text is left on it.
        /// </summary>
        private void OnGridContextMenuCopyAll(object sender, EventArgs e)
        {
            try
            {
                var menuStrip = ((ToolStripMenuItem)sender).Owner as ContextMenuStrip;
                var grid = menuStrip.SourceControl as DataGridView;

                var sb = new StringBuilder();
                for (int i = 0; i < grid.Rows.Count - 1; i++)
                {
                    DataGridViewRow row = grid.Rows[i];
                    sb.AppendFormat("{0,-23}   {1,-14}   {2}{3}", row.Cells[1].Value, row.Cells[2].Value, row.Cells[3].Value, System.Environment.NewLine);
                }

                System.Windows.Forms.Clipboard.Clear();
                System.Windows.Forms.Clipboard.SetData(System.Windows.Forms.DataFormats.Text, sb.ToString());
            }
            catch (Exception exception)
            {
                Clipboard.Clear();
                ErrorHandler.HandleException(exception, "Fail to save full grid contents to clipboard");
            }
        }

        /// <summary>
        /// Copies only SelectedRows, in the order the collection returns them, using the same
        /// fixed-width layout as the text export.
        /// </summary>
        private void OnGridContextMenuCopySelected(object sender, EventArgs e)
        {
            try
            {
                var menuStrip = ((ToolStripMenuItem)sender).Owner as ContextMenuStrip;
                var grid = menuStrip.SourceControl as DataGridView;

                var sb = new StringBuilder();
                for (int i = 0; i < grid.SelectedRows.Count; i++)
                {
                    var row = grid.SelectedRows[i];
                    sb.AppendFormat(
                        "{0,-23}   {1,-14}   {2}{3}", row.Cells[1].Value, row.Cells[2].Value, row.Cells[3].Value, Environment.NewLine);
                }

                Clipboard.Clear();
                Clipboard.SetData(DataFormats.Text, sb.ToString());
            }
            catch (Exception exception)
            {
                Clipboard.Clear();
                ErrorHandler.HandleException(exception, "Fail to save selected grid contents to clipboard");
            }
        }

        /// <summary>
        /// Stops the menu from opening on an empty grid, or when it was not opened from a
        /// DataGridView, so the copy items are not offered there.
        /// </summary>
        private void OnContextMenuStripOpening(object sender, CancelEventArgs e)
        {
            var grid = ((ContextMenuStrip)sender).SourceControl as DataGridView;

            if (grid == null || grid.Rows.Count == 0)
                e.Cancel = true;
        }

        /// <summary>
        /// Makes sure the filter panel is expanded when the control first loads.
        /// </summary>
        private void OnControlLoad(object sender, EventArgs e)
        {
            try
            {
                _logFilterControl.Collapse = false; 
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Fail to load control");
            }
        }

        /// <summary>
        /// A null name makes DisplayData reuse _logFileName. The catch closes the wait message
        /// because RefreshLog only closes it on success.
        /// </summary>
        private void OnRefreshClicked(object sender, EventArgs e)
        {
            try
            {
                RefreshLog(null);
            }
            catch (Exception ex)
            {
                Utilities.CloseWaitMessage();
                ErrorHandler.HandleException(ex, "Fail to refresh data.");
            }
        }
        
        /// <summary>
        /// Hides the top splitter while the filter panel is collapsed. Any error is swallowed.
        /// </summary>
        private void OnFilterCollapsed(object sender, bool collapsed)
        {
            try
            {
                ngSplitter1.Visible = !collapsed;
            }
            catch (Exception)
            {
            }
        }

         private void OnCriteriaChanged(object sender, SearchCriteria sc)
        {
        }
         
         /// <summary>
         /// Reads the temp file through XmlSerializer as a LogFile and collects the Index of every
         /// event that passes all non-empty criteria. The first criterion to run seeds the list,
         /// and each later one keeps only indexes found in both. The result is a predicate that
         /// accepts elements whose "index" child is in the list. The indexes line up because the
         /// temp file is a copy of XmlLog, which DisplayData numbered.
         /// </summary>
         private Func<XElement, bool> BuildSearchFilter(SearchCriteria[] criterias)
         {
             // This stays null unless at least one index matched, and then the final return gives
             // an always-false filter.
             Expression<Func<XElement, bool>> searchPredicate = null;

             var indicies = new List<int>();
             var filtered = false;
             var ser = new XmlSerializer(typeof(LogFile));
             var txtReadr = new StreamReader(_xmlSearchableFileName);
             var listLog = (LogFile)ser.Deserialize(txtReadr);
             txtReadr.Close();

             // With no criteria the filter matches nothing, so the search pane is empty rather
             // than a copy of the full log.
             if (criterias == null || !criterias.Any())
             {
                 return e => false;
             }

             // Fills in a missing end of the date range before the loop reads the values. It
             // changes the criteria objects in place and also pushes the value back to the filter
             // control.
             EnsureDateRangeIfAtLeastOneDateIsPresent(criterias);

             for (int i = 0; i < criterias.Count(); i++)
             {
                 if (criterias[i].Name == "DateTime From" && !string.IsNullOrWhiteSpace(criterias[i].SelectedValue))
                 {
                     // k ends up as the index of the "DateTime To" criterion. When To comes right
                     // after From, k becomes 1, which equals i + 1 when From is at index 0, as in
                     // the constructor's order. Otherwise the loop counts up to To's position.
                     var k = 0;
                     if (criterias[i + 1].Name != "DateTime To") // Make sure there is a "To" Date in Search
                     {
                         // Loop through all criteria and find the "To" date..
                         foreach (SearchCriteria sca in criterias)
                         {
                             if (sca.Name == "DateTime To") break;// Found It!
                             k++;
                         }
                     }
                     else
                         k++;

                     // Put Event Log Indexes Based on Dates into the list
                     indicies.AddRange((from log in listLog.Events
                                        where DateTime.Parse(log.Datetime) >= DateTime.Parse(criterias[i].SelectedValue) && DateTime.Parse(log.Datetime) <= DateTime.Parse(criterias[k].SelectedValue)
                                        select log.Index));

                     // The date branch appends rather than intersects. In the constructor's order
                     // (From, To, Level, Message) it runs first, so the Level and Message branches
                     // intersect with its result.
                     i++; // Add 1 more to handle "To" date and control creation indexes
                     filtered = true;
                 }
                 else if (criterias[i].Name == "Level" && !string.IsNullOrWhiteSpace(criterias[i].SelectedValue))
                 {
                     // Until an earlier criterion has run, this criterion seeds the list.
                     // Otherwise it keeps only indexes present in both.
                     if (!filtered)
                     {
                         indicies.AddRange((from log in listLog.Events
                                            where log.Level == criterias[i].SelectedValue
                                            select log.Index));
                     }
                     else
                     {
                         indicies = new List<int>((from log in listLog.Events
                                                   where log.Level == criterias[i].SelectedValue && indicies.Contains(log.Index)
                                                   select log.Index));
                     }
                     filtered = true;
                 }
                 else if (criterias[i].Name == "Message" && !string.IsNullOrWhiteSpace(criterias[i].SelectedValue))
                 {
                     // Wildcard logic for Message search
                     if (PredicateBuilder.ContainsWildcardCharacters(criterias[i].SelectedValue))
                     {
                         if (!filtered)
                         {
                             indicies.AddRange((from log in listLog.Events
                                                where GalraNo.briraRa.Core.VBHelpers.Match(log.Message, criterias[i].SelectedValue)
                                                select log.Index)
                                                );
                         }
                         else
                         {
                             indicies = new List<int>((from log in listLog.Events
                                                       where GalraNo.briraRa.Core.VBHelpers.Match(log.Message, criterias[i].SelectedValue) && indicies.Contains(log.Index)
                                                       select log.Index));
                         }
                     }
                     else
                     {
                         if (!filtered)
                         {
                             indicies.AddRange((from log in listLog.Events
                                                where log.Message.ToLower().Contains(criterias[i].SelectedValue.ToLower())
                                                select log.Index));
                         }
                         else
                         {
                             indicies = new List<int>((from log in listLog.Events
                                                       where log.Message.ToLower().Contains(criterias[i].SelectedValue.ToLower()) && indicies.Contains(log.Index)
                                                       select log.Index));
                         }
                     }
                     filtered = true;
                 }
             }

             if (indicies.Any())
             {
                 // Each element's children are searched for one named "index", and its value is
                 // converted to an int to be looked up in the list.
                 searchPredicate = PredicateBuilder.AndAlso(searchPredicate, e => e.Elements().Any(q => q.Name.ToString() == "index" && indicies.Contains(Convert.ToInt32(q.Value))));
             }

             // Compile turns the expression into a delegate that Where in PerformSearch can call
             // on every element.
             return searchPredicate != null ? searchPredicate.Compile() : (e => false);
         }

         /// <summary>
         /// If only one end of the date range is filled in, it fills in the other. A missing From
         /// becomes To minus one day. A missing To becomes From plus one day, or the current time
         /// if that day would end in the future. When both ends are empty, or both are set, nothing
         /// changes.
         /// </summary>
         private void EnsureDateRangeIfAtLeastOneDateIsPresent(SearchCriteria[] criterias)
         {
             var dateTimeFromControl = criterias.FirstOrDefault(q => q.Name == "DateTime From");
             var dateTimeToControl = criterias.FirstOrDefault(q => q.Name == "DateTime To");

             if (dateTimeFromControl != null && dateTimeToControl != null)
             {
                 string dt;
                 if (string.IsNullOrWhiteSpace(dateTimeFromControl.SelectedValue) &&
                     !string.IsNullOrWhiteSpace(dateTimeToControl.SelectedValue))
                 {
                     // ToString and the later DateTime.Parse both use the current culture, so the
                     // value round-trips. The default format keeps seconds but drops milliseconds.
                     dt = DateTime.Parse(dateTimeToControl.SelectedValue).AddDays(-1).ToString();
                     dateTimeFromControl.SelectedValue = dt;

                     // Writing the value back to the filter control lets the user see the range
                     // that was actually searched.
                     _logFilterControl.ChangeSearchCriteriaValue(new SearchCriteria(dateTimeFromControl.Name, null)
                     {
                         SelectedValue = dt
                     });
                 }
                 if (!string.IsNullOrWhiteSpace(dateTimeFromControl.SelectedValue) &&
                     string.IsNullOrWhiteSpace(dateTimeToControl.SelectedValue))
                 {
                     dt = DateTime.Parse(dateTimeFromControl.SelectedValue).AddDays(1).ToString();

                     // For example, a From value of an hour ago would give a To value 23 hours
                     // from now, so To is capped at the current time.
                     if (DateTime.Parse(dt) > DateTime.Now)
                     {
                         dt = DateTime.Now.ToString();
                     }

                     dateTimeToControl.SelectedValue = dt;

                     _logFilterControl.ChangeSearchCriteriaValue(new SearchCriteria(dateTimeToControl.Name, null)
                     {
                         SelectedValue = dt
                     });
                 }
             }
         }
         
         /// <summary>
         /// Matching direct children of xmlLog are put under a new "SearchResults" root. LINQ to
         /// XML clones an element that already has a parent when it is added, so xmlLog itself is
         /// left unchanged.
         /// </summary>
         private XElement PerformSearch(XElement xmlLog, SearchCriteria[] sca)
        {
            var xele = new XElement("SearchResults",
                        xmlLog.Elements().Where(BuildSearchFilter(sca)));
            return xele;
        }

        /// <summary>
        /// Adds export buttons and a context menu to the search pane, hidden for now, and then
        /// either hides the pane (when no criterion has a value) or runs the search and sizes the
        /// pane to fit the rows found.
        /// </summary>
        private void OnSearchClicked(object sender, SearchCriteria[] sca)
        {
            try

            {
                var toolItems = CreateToolStripItems(true);
                _searchResultsLogControl.ToolStrip.Items.AddRange((from item in toolItems
                                                                   select (ToolStripItem)item).ToArray());
                _searchResultsLogControl.Grid.ContextMenuStrip = CreateGridContextMenu();
                _searchResultsLogControl.Grid.MultiSelect = true;
                _searchResultsLogControl.Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                _searchResultsLogControl.ToolStrip.Items["_exportToExcelTsButton"].Visible = false;
                _searchResultsLogControl.ToolStrip.Items["_exportToTextTsButton"].Visible = false;
                _searchResultsLogControl.ToolStrip.Items["_exportToCsvTsButton"].Visible = false;

                // A search with every value empty closes the pane instead of showing an empty
                // result.
                if (sca == null ||
                  sca.All(sc => String.IsNullOrEmpty(sc.SelectedValue)))
                {
                    ngSplitter2.Enabled = false;
                    ngSplitter2.Visible = false;
                    _searchResultsLogControl.Visible = false;
                    _searchResultsLogControl.Collapsed = true;
                }
                else
                {
                    Utilities.ShowWaitMessage("Searching. Please wait...", true);

                    // _xmlLogSearchable is normally null at this point, so each search reloads the
                    // decrypted copy from the temp file.
                    if (_xmlLogSearchable == null && !string.IsNullOrWhiteSpace(_xmlSearchableFileName))
                    {
                        _xmlLogSearchable = XElement.Load(_xmlSearchableFileName);
                    }

                    // BuildSearchFilter opens the same temp file again, through XmlSerializer, to
                    // work out which indexes match.
                    _searchResultsLogControl.DisplayData(PerformSearch(_xmlLogSearchable, sca));

                    // Dropping the loaded copy means it is not kept in memory between searches.
                    _xmlLogSearchable = null;

                    Utilities.CloseWaitMessage();

                    ngSplitter2.Enabled = true;
                    ngSplitter2.Visible = true;
                    _searchResultsLogControl.Visible = true;
                    _searchResultsLogControl.Collapsed = false;

                    // The toolbar plus the column headers gives the fixed chrome height that the
                    // pane sizes below are built on.
                    var tsHeight = _searchResultsLogControl.ToolStrip.Height + _searchResultsLogControl.Grid.ColumnHeadersHeight;

                    if (_searchResultsLogControl.Grid.Rows.Count == 0)
                    {
                        // With no rows found, the pane is three chrome heights tall and the grid
                        // is disabled.
                        _searchResultsLogControl.Height = tsHeight * 3;
                        _searchResultsLogControl.Grid.ClearSelection();
                        _searchResultsLogControl.Grid.Enabled = false;
                    }
                    else
                    {
                        if (_excelExists)
                            _searchResultsLogControl.ToolStrip.Items["_exportToExcelTsButton"].Visible = true;

                        _searchResultsLogControl.ToolStrip.Items["_exportToTextTsButton"].Visible = true;
                        _searchResultsLogControl.ToolStrip.Items["_exportToCsvTsButton"].Visible = true;
                        // With fewer than 10 rows, the pane shows five rows' worth of height, or
                        // one row when the first row is taller than five times Grid.RowHeight.
                        // With 10 or more rows it shows ten. For example, a chrome height of 50
                        // and rows of 22 give 50 + 110 = 160 for 3 rows and 50 + 220 = 270 for 25
                        // rows.
                        var rowHeight = _searchResultsLogControl.Grid.Rows[0].Height;
                        _searchResultsLogControl.Height = tsHeight + (_searchResultsLogControl.Grid.Rows.Count < 10
                                                                   ? rowHeight >
                                                                     (_searchResultsLogControl.Grid.RowHeight * 5)
                                                                         ? rowHeight
                                                                         : rowHeight * 5
                                                                   : rowHeight * 10);

                        // The pane is capped at 80% of the full grid's height from the last load.
                        // For example, a height of 271 gives 216.8, which rounds to 217.
                        if (_fullLogHeight != 0 && _searchResultsLogControl.Height > (_fullLogHeight * .80))
                            _searchResultsLogControl.Height = Convert.ToInt32(Math.Round(_fullLogHeight * .80, MidpointRounding.ToEven));

                        // A fixed 560-pixel ceiling is applied after the 80% cap.
                        if (_searchResultsLogControl.Height > 560)
                            _searchResultsLogControl.Height = 560;

                        _searchResultsLogControl.Grid.Enabled = true;
                        _searchResultsLogControl.Grid.Focus();
                    }
                }
            }
            catch (Exception exc)
            {
                // The wait message is closed here too, because an exception may skip the close on
                // the success path.
                Utilities.CloseWaitMessage();
                ErrorHandler.HandleException(exc, "Fail to handle search event.");
            }
        }

        /// <summary>
        /// Only hides the pane and its splitter. The results stay loaded until RefreshLog calls
        /// ClearAll.
        /// </summary>
        private void OnSearchResultsClosed(object sender, EventArgs e)
        {
            try
            {
                _searchResultsLogControl.Visible = false;
                ngSplitter2.Visible = false;
            }
            catch (Exception exc)
            {
                ErrorHandler.HandleException(exc, "Fail to handle search results closed event.");
            }
        }

        private void OnFullLogClosed(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// The lower splitter can't be dragged while the search pane is collapsed.
        /// </summary>
        private void OnSearchResultsCollapsed(object sender, bool collapsed)
        {
            try
            {
                ngSplitter2.Enabled = !collapsed;
            }
            catch (Exception exc)
            {
                ErrorHandler.HandleException(exc, "Fail to handle search results collapse event.");
            }
        }

        /// <summary>
        /// Collapsing the full log also locks the same lower splitter.
        /// </summary>
        private void OnFullLogCollapsed(object sender, bool collapsed)
        {
            try
            {
                ngSplitter2.Enabled = !collapsed;
            }
            catch (Exception exc)
            {
                ErrorHandler.HandleException(exc, "Fail to handle log collapse event.");
            }
        }

        /// <summary>
        /// Only the search pane toggles its collapsed state when its header is double-clicked. The
        /// sender is compared with Equals against that control.
        /// </summary>
        private void OnLogResultsControlHeaderDoubleClicked(object sender, EventArgs e)
        {
            try
            {
                if (sender.Equals(_searchResultsLogControl))
                {
                    _searchResultsLogControl.Collapsed = !_searchResultsLogControl.Collapsed;
                }
            }
            catch (Exception)
            {
                //ignore, its not serious enough to warrant an unhandled exception box.
            }
        }

        /// <summary>
        /// Works out a start folder for the open dialog: a valid ArchivePath is kept as it is;
        /// otherwise the log file's folder is used, or the application base folder if that one is
        /// missing. ArchiveFolderName is then appended, but only if the combined folder exists.
        /// </summary>
        private void OnArchivedLogsClick(object sender, EventArgs e)
        {
            try
            {
                if (!Directory.Exists(ArchivePath))
                {
                    // With no log loaded yet, GetDirectoryName(null) returns null and
                    // Directory.Exists(null) is false, so the base folder is used.
                    ArchivePath = System.IO.Path.GetDirectoryName(_logFileName);
                    if (!Directory.Exists(ArchivePath))
                    {
                        ArchivePath = AppDomain.CurrentDomain.BaseDirectory;
                    }

                    if (!string.IsNullOrEmpty(ArchivePath))
                    {
                        var originalArchivePath = ArchivePath;
                        if (!string.IsNullOrEmpty(ArchiveFolderName))
                        {
                            // Stops a doubled backslash when the path already ends with a
                            // separator, as the application base folder usually does.
                            if (ArchivePath.EndsWith(@"\"))
                            {
                                ArchivePath = string.Format(@"{0}{1}", ArchivePath, ArchiveFolderName);
                            }
                            else
                            {
                                ArchivePath = string.Format(@"{0}\{1}", ArchivePath, ArchiveFolderName);
                            }

                            if (!Directory.Exists(ArchivePath))
                            {
                                // Change back original if combining archive folder name doesn't exist
                                ArchivePath = originalArchivePath;
                            }
                        }
                    }
                }

                //Show archived logs
                var file = string.Empty;

                using (var openFileDialog = new OpenFileDialog())
                {
                    // The filter only lists files with the loaded log's extension. For example,
                    // ".xml" gives "Log files (*.xml)|*.xml".
                    openFileDialog.Filter = string.Format("Log files (*{0})|*{0}", System.IO.Path.GetExtension(_logFileName));
                    openFileDialog.InitialDirectory = ArchivePath;
                    openFileDialog.RestoreDirectory = true;
                    openFileDialog.Title = "Select log file";
                    // The dialog's result is ignored. A cancel leaves FileName empty, and the
                    // check below handles that.
                    openFileDialog.ShowDialog();
                    file = openFileDialog.FileName;
                }

                // DisplayData wraps its failures in a new exception, and the catch here reports
                // it.
                if (!string.IsNullOrEmpty(file))
                {
                    // Display Selected Log File
                    DisplayData(file);
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failed to show archived logs list.");
            }
        }

        /// <summary>
        /// Resizing the panel resets the search pane to a third of the panel height through
        /// AdjustMainSplitter. Errors are ignored, as the comment below says.
        /// </summary>
        private void OnLogPanelResized(object sender, EventArgs e)
        {
            try
            {
                AdjustMainSplitter();
            }
            catch (Exception)
            {
                //Expected behavior, ignore any error.
            }
        }

        private void LogViewerControl_DragEnter(object sender, DragEventArgs e)
        {
            // Only file drops are accepted. Anything else shows the no-drop cursor.
            if (e.Data.GetDataPresent(DataFormats.FileDrop))
                e.Effect = DragDropEffects.All;
            else
                e.Effect = DragDropEffects.None;
        }

        /// <summary>
        /// Only the first dropped file is shown. Its load error is reported, and the loop then
        /// stops.
        /// </summary>
        private void LogViewerControl_DragDrop(object sender, DragEventArgs e)
        {
            // convert into string array of file names
            if (e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                var files = (string[])e.Data.GetData(DataFormats.FileDrop);

                foreach (var file in files)
                {
                    // Display Selected Log File
                    try
                    {
                        DisplayData(file);
                    }
                    catch (Exception ex)
                    {
                        ErrorHandler.HandleException(ex, "Failed to display dropped log file.");
                    }

                    // Only display the first file
                    break;
                }
            }
        }

        #endregion

        #region Data Members

        /// <summary>
        /// The full log with its added index children. Setting it to null makes the next
        /// DisplayData read the file again.
        /// </summary>
        private XElement XmlLog { get; set; }
        public HeaderToolStrip ToolStrip
        {
            get {
                // Exposes the full grid's tool strip, or null if the full grid or its tool strip
                // is missing.
                return _fullLogControl != null && _fullLogControl.ToolStrip != null ? _fullLogControl.ToolStrip : null;
            }
        }

        /// <summary>
        /// The button names ("_exportToExcelTsButton" and the others) are used as keys in later
        /// Items["..."] lookups. A renamed key makes those lookups return null. Each export button
        /// is bound to the handler for the grid it belongs to, and it starts hidden.
        /// </summary>
        private List<ToolStripButton> CreateToolStripItems(bool searchGrid)
        {
            ToolStripButton item = null;
            var collection = new List<ToolStripButton>();

            if (!searchGrid)
            {
                item = new ToolStripButton("Refresh",
                                            Resources.refresh16x16,
                                            OnRefreshClicked, "_refreshTsButton")
                {
                    DisplayStyle = ToolStripItemDisplayStyle.Image,
                    ToolTipText = "Refresh",
                    Alignment = ToolStripItemAlignment.Right
                };
                collection.Add(item);

                item = new ToolStripButton("Archived Logs",
                                           Resources.log.ToBitmap(),
                                           OnArchivedLogsClick, "_archivedLogsTsButton")
                {
                    DisplayStyle = ToolStripItemDisplayStyle.Image,
                    ToolTipText = "Archived Logs",
                    Alignment = ToolStripItemAlignment.Right
                };
                collection.Add(item);
            }

            item = new ToolStripButton("Export to Excel", Resources.xls16x16.ToBitmap(),
                                        searchGrid ? (EventHandler)OnExportToExcelClickedSearchGrid : OnExportToExcelClickedFullGrid, "_exportToExcelTsButton")
                                            {
                                                DisplayStyle =
                                                    ToolStripItemDisplayStyle.Image,
                                                ToolTipText =
                                                    "Export to Excel File",
                                                Alignment =
                                                    ToolStripItemAlignment.Right,
                                                Visible = false
                                            };
            collection.Add(item);

            item = new ToolStripButton("Export to Text", Resources.txt16x16.ToBitmap(),
                                        searchGrid ? (EventHandler)OnExportToTextClickedSearchGrid : OnExportToTextClickedFullGrid, "_exportToTextTsButton")
                                            {
                                                DisplayStyle =
                                                    ToolStripItemDisplayStyle.Image,
                                                ToolTipText =
                                                    "Export to Text File",
                                                Alignment =
                                                    ToolStripItemAlignment.Right,
                                                Visible = false
                                            };
            collection.Add(item);

            item = new ToolStripButton("Export to .csv", Resources.csv22x22,
                                        searchGrid ? (EventHandler)OnOnExportToCsvClickedSearchGrid : OnOnExportToCsvClickedFullGrid, "_exportToCsvTsButton")
            {
                DisplayStyle =
                    ToolStripItemDisplayStyle.Image,
                ToolTipText =
                    "Export to .csv File",
                Alignment =
                    ToolStripItemAlignment.Right,
                Visible = false
            };
            collection.Add(item);

            return collection;
        }

        /// <summary>
        /// The grid that opened the menu is found again through SourceControl, so the same pair of
        /// handlers works for any grid this menu is attached to.
        /// </summary>
        private ContextMenuStrip CreateGridContextMenu()
        {
            var cm = new ContextMenuStrip();

            var copyAll = new ToolStripMenuItem("Copy Entire Grid", Resources.clipboard24x24.ToBitmap(), OnGridContextMenuCopyAll, "copyAllCmItem");
            var copySelected = new ToolStripMenuItem("Copy Selected Area", Resources.copy24x24.ToBitmap(), OnGridContextMenuCopySelected, "copySelectedCmItem");

            cm.Items.Add(copyAll);
            cm.Items.Add(copySelected);

            cm.Opening += OnContextMenuStripOpening;

            return cm;
        }

       /// <summary>
       /// A non-empty name loads that file: the title becomes the text after the last backslash,
       /// ArchivePath is set if it was empty, and XmlLog is reset. A null or empty name reuses
       /// _logFileName and does nothing if there is none. When it reuses it, an XmlLog that is
       /// already loaded is shown again without reading the file.
       /// </summary>
       public void DisplayData(string logFileName)
        {
            try
            {
                // The export buttons are hidden first and shown again at the end only if rows were
                // loaded.
                _fullLogControl.ToolStrip.Items["_exportToExcelTsButton"].Visible = false;
                _fullLogControl.ToolStrip.Items["_exportToTextTsButton"].Visible = false;
                _fullLogControl.ToolStrip.Items["_exportToCsvTsButton"].Visible = false;

                // Exit if empty log file provided or no log file selected
                if (string.IsNullOrEmpty(logFileName))
                {
                    if (string.IsNullOrEmpty(_logFileName)) return;
                }
                else
                {
                    var splitResult = logFileName.Split('\\');
                    _fullLogControl.Title = splitResult[splitResult.Length - 1];
                    _logFileName = logFileName;

                    if (string.IsNullOrEmpty(ArchivePath))
                    {
                        // The preferred archive folder is the log's folder plus ArchiveFolderName,
                        // or plus "Archive" when that name is empty. If that folder does not
                        // exist, the log's own folder is used.
                        ArchivePath = Path.Combine(Path.GetDirectoryName(logFileName), string.IsNullOrEmpty(ArchiveFolderName) ? "Archive" : ArchiveFolderName);
                        if (!Directory.Exists(ArchivePath))
                        {
                            ArchivePath = Path.GetDirectoryName(logFileName);
                        }
                    }

                    XmlLog = null;
                }

                _searchResultsLogControl.Title = @"Search Results";

                if (XmlLog == null || !XmlLog.HasElements)
                {
                    // Every "event" element gets an "index" child numbered 0, 1, 2 and so on in
                    // document order. The lambda increments the captured i while the XElement
                    // constructor reads the sequence. BuildSearchFilter matches events by these
                    // numbers.
                    XElement e = new Log(_logFileName).Data;

                    int i = 0;
                    XmlLog =
                        new XElement("logfile", e.Elements(XName.Get("event")).Select<XElement, XElement>(x =>
                        {
                            x.Add(new XElement(XName.Get("index"), i)); i += 1;
                            return x;
                        }));
                }

                // The temp file is written after the grid is filled, from the same XmlLog, so its
                // indexes match what the full grid shows.
                _fullLogControl.DisplayData(XmlLog);

                //===================================
                //Additional memory..
                LoadUnencryptedSearchableXmlAndSaveToDiskToReserveMemoryResources();
                //===================================

                if (_fullLogControl.Grid.Rows.Count != 0)
                {
                    if (_excelExists)
                        _fullLogControl.ToolStrip.Items["_exportToExcelTsButton"].Visible = true;

                    _fullLogControl.ToolStrip.Items["_exportToTextTsButton"].Visible = true;
                    _fullLogControl.ToolStrip.Items["_exportToCsvTsButton"].Visible = true;
                }
              
                // Recorded for the 80% cap that OnSearchClicked applies to the search pane.
                _fullLogHeight = _fullLogControl.Grid.Height;
            }
            catch (Exception exc)
            {
                // Callers get a wrapper exception with the real error as its InnerException.
                throw new Exception("Failed to display log information.", exc);
            }
        }
        /// <summary>
        /// Makes a deep copy of XmlLog, decrypts every message whose "encrypted" flag is true and
        /// sets the flag to "False", then saves the copy to a new temp file. The full grid keeps
        /// its original data, and searches run on the decrypted text.
        /// </summary>
        private void LoadUnencryptedSearchableXmlAndSaveToDiskToReserveMemoryResources()
        {

            _xmlLogSearchable = new XElement(XmlLog);

            //=================================================

            foreach (var vv in _xmlLogSearchable.Elements())
            {
                var boolVal = false;
                if (vv.Element("encrypted") != null)
                {
                    // A flag that can't be parsed, or that is false, leaves the element unchanged.
                    // bool.TryParse ignores case.
                    if (!bool.TryParse(vv.Element("encrypted").Value, out boolVal))
                        boolVal = false;
                    else if (boolVal)
                    {
                        if (vv.Element("message") != null)
                        {
                            var vav = string.Empty;
                            try
                            {
                                // A message that fails to decrypt keeps its original value and its
                                // flag.
                                vav = NGEncrypt.DecryptAES(vv.Element("message").Value, NGEncrypt.sNG_PASSWORD_KEY);
                                vv.Element("message").Value = vav;
                                // false.ToString() is "False", which bool.TryParse reads back as
                                // false.
                                vv.Element("encrypted").Value = false.ToString();
                            }
                            catch (Exception)
                            {
                                // Do nothing, it is not encrypted...
                            }
                        }
                    }
                }
            }

            //=================================================

            //Delete the old file
            try
            {
                if (!string.IsNullOrWhiteSpace(_xmlSearchableFileName))
                {
                    // Only the previous temp file of this instance is removed here. The current one
                    // is cleaned up in Dispose.
                    File.Delete(_xmlSearchableFileName);
                }
            }
            catch { }

            // The name is "XmlLogSearchable", a 17-digit timestamp and ".xml", placed in the
            // user's temp folder.
            _xmlSearchableFileName = Path.Combine(Path.GetTempPath(), "XmlLogSearchable" + DateTime.Now.ToString("yyyyMMddHHmmssfff") + ".xml");

            //Save the XmlLog to hard drive, it seems that it changes the GC's memory mgmt... its very odd 
            //(larger visible memory footprint, the SearchPrecitate close to nominal after close search, vice large beyond only opening the file)
            _xmlLogSearchable.Save(_xmlSearchableFileName);

            //Erase the XmlLog, we have no more use for this in memory object..
            _xmlLogSearchable = null;
        }

        /// <summary>
        /// Only acts while the search pane is visible and expanded. It sets the pane to a third of
        /// the main panel's height using integer division, so 451 gives 150.
        /// </summary>
        public void AdjustMainSplitter()
        {
            if (_searchResultsLogControl.Visible && !_searchResultsLogControl.Collapsed)
            {
                _searchResultsLogControl.Height = _mainLogPanel.Height / 3;
            }
        }

        public void RefreshLog()
        {
            // Does nothing when no file has been loaded or the file is no longer on disk.
            if (!string.IsNullOrEmpty(_logFileName) && File.Exists(_logFileName))
            {
                RefreshLog(_logFileName);
            }
        }

        /// <summary>
        /// Clearing XmlLog makes DisplayData read the file again. Afterwards the search results are
        /// cleared and the pane is hidden. If DisplayData throws, the wait message is left open,
        /// and OnRefreshClicked closes it.
        /// </summary>
        private void RefreshLog(string logName)
        {
            Utilities.ShowWaitMessage("Refreshing. Please Wait...", true);

            //Always reset the log when explicitly refreshing.
            XmlLog = null;

            DisplayData(logName);

            _searchResultsLogControl.ClearAll();
            _searchResultsLogControl.Visible = false;
            AdjustMainSplitter();

            Utilities.CloseWaitMessage();
        }

        #endregion

        #region More properties

        /// <summary>
        /// Write-only. It sets the large heading text.
        /// </summary>
        public string Title
        {
            set { _titleLabel.Text = value; }
        }

        /// <summary>
        /// Write-only. It sets the line under the heading.
        /// </summary>
        public string Message
        {
            set { _messageLabel.Text = value; }
        }

        /// <summary>
        /// Filled in by the first DisplayData if the host left it empty. OnArchivedLogsClick may
        /// replace it when the folder no longer exists.
        /// </summary>
        public string ArchivePath { get; set; }

        public string ArchiveFolderName { get; set; }
        #endregion

        #region Dispose
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            // The temp file is deleted whatever the disposing flag is, and any error while
            // deleting is ignored.
            try
            {
                //=========================
                //Clean this instance's temp file...
                var randomFiles = string.IsNullOrWhiteSpace(_xmlSearchableFileName) ? new string[0] : new[] { _xmlSearchableFileName };
                foreach(var randomFile in randomFiles)
                {
                    File.Delete(randomFile);
                }
                //=========================
            }
            catch { }
            
            base.Dispose(disposing);
        }

        #endregion
    }

}
