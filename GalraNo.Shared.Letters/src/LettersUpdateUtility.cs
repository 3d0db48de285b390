/*
 * Runs a one-time conversion of stored letters from RTF data into serialized letter objects and
 * repository template rows. A click on the convert button lists every practice that has forms
 * whose letter_object is still null. For each practice it loads those forms, builds a Letter from
 * each row's rtfdata, writes the serialized Letter back into letter_object, and passes the
 * resulting list to SaveLetterTemplate. Errors are collected in _Errors rather than thrown, and
 * are written to a text log beside the executable when the run ends. A static helper loads
 * repository field models for a list of header field tags, and another method reports whether any
 * forms still await conversion.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Data;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Data.SqlClient;

using GalraNo.Core;
using GalraNo.Data.UI.Controls;

using TXTextControl;
using GalraNo.Data;
using GalraNo.Shared;
using GalraNo.Utilities;

namespace GalraNo.Shared.Letters
{//BEGIN namespace GalraNo.Shared.Letters

    public partial class LettersUpdateUtility : Form
    {//BEGIN class LettersUpdateUtility

        #region Fields
        /// <summary>
        /// Static, so every instance and the static GatherReposModelInfo share one client; the
        /// methods here read only its ConnectionString and open their own SqlConnection each time.
        /// </summary>
        private static DatabaseClient _dbClient = new DatabaseClient(InstanceMgr.ProcessInstance);

        /// <summary>
        /// Collects messages from every practice in a run; if it is not empty at the end, its text
        /// becomes the error log.
        /// </summary>
        private StringBuilder _Errors = new StringBuilder();
        /// <summary>
        /// Holds only the current practice's letters: it is cleared before each RetrieveLetters
        /// call, filled by that call and then read by SaveLetterTemplate.
        /// </summary>
        private List<Letter> _LettersList = new List<Letter>();

        /// <summary>
        /// Filled by FindAllPractices with one row per practice, holding practice_id, practice_name
        /// and a count column.
        /// </summary>
        private DataTable _availablePractices = new DataTable();
        private DataTable _reposTable = new DataTable();

        private System.Windows.Forms.Button btnUpdateLetters;
        private System.Windows.Forms.ProgressBar progressBar;
        private System.Windows.Forms.Button btnExit;
        private System.Windows.Forms.Label lblActionPerformed;

        #endregion Fields

        public LettersUpdateUtility()
        {
            InitializeComponent();
            // CenterParent centres the form over its owner when the form is shown as a dialog.
            this.StartPosition = FormStartPosition.CenterParent;
        }

        #region event methods


        //------------------------------------------------------
        // Method 'btnUpdateLetters_Click'
        //
        // Performs update tasks to get Letter data from forms table
        // and inserting into 3 different repos tables.
        //------------------------------------------------------
        private void btnUpdateLetters_Click(object sender, EventArgs e)
        {//BEGIN method btnUpdateLetters_Click
            // Exit stays disabled for the whole run, because all of the work below runs
            // synchronously inside this handler.
            btnExit.Enabled = false;
            FindAllPractices();

            // If the practice query failed or found nothing, the loop is skipped and the run goes
            // straight to the summary.
            if (_availablePractices.Rows.Count > 0)
            {
                string practiceId;
                foreach (DataRow practice in _availablePractices.Rows)
                {
                    //Update progress label.
                    progressBar.Value = 0;
                    // Refresh repaints the label at once; otherwise the new text would not appear
                    // until the handler returns, since the UI thread is busy with the conversion.
                    lblActionPerformed.Text = "";
                    lblActionPerformed.Refresh();
                    lblActionPerformed.Text = "Updating Letters for " + practice["practice_name"].ToString() + "...";
                    lblActionPerformed.Refresh();

                    practiceId = practice["practice_id"].ToString();
                    try
                    {
                        // Clearing first keeps the previous practice's letters out of this
                        // practice's SaveLetterTemplate call.
                        _LettersList.Clear();
                        _reposTable.Clear();
                        // RetrieveLetters must run before SaveLetterTemplate, because it fills
                        // _LettersList and sets Maximum on the progress bar that
                        // SaveLetterTemplate advances.
                        RetrieveLetters(practiceId);
                        SaveLetterTemplate();
                    }
                    catch(Exception ex)
                    {
                        // Both methods log most of their own failures; this catches anything that
                        // escapes them, and the loop goes on to the next practice.
                        _Errors.AppendLine("Letters in Practice #" + practiceId + " could not be saved: " + ex.Message);
                    }


				}//end foreach (practice)
			}//end if rows > 0
            // The shared client is disposed once all practices are done; btnExit_click disposes it
            // as well.
            _dbClient.Dispose();

            if (_Errors.Length > 0)
            {
                // WriteAllText replaces any log left by an earlier run, so the file holds only
                // this run's errors.
                string file = Application.StartupPath + @"\letters_update_error_log.txt";
                System.IO.File.WriteAllText(file, _Errors.ToString());
                MessageBox.Show("Some letters could not be converted and will not be available for use, please check Letters-Update Error Log for a list of these letters and contact support.\n \n The error log can be found at the following file path: \n" + file, "GalraNo");
            }

            // The completion text and message appear even when errors were logged.
            lblActionPerformed.Text = "Your Letters are now updated and ready to be used!";
            lblActionPerformed.Refresh();
            MessageBox.Show("The letter conversion process is complete.", "GalraNo");

            btnExit.Enabled = true;
            // Disabling the convert button limits the form to a single run; after it, only Exit
            // can be used.
            btnUpdateLetters.Enabled = false;

		}//END method btnUpdateLetters_Click

        #endregion event methods

        #region methods

		//------------------------------------------------------
		// Method 'RetrieveLetters'
		//
		// Pulls in the RTF blob data from the forms table and 
		// sends it to be parsed. Then puts that data in the
		// Letter class object table and puts that in our list
		// of Letters to be updated.
		//------------------------------------------------------
		private void RetrieveLetters(string practiceID)
        {//BEGIN method RetrieveLetters

            DataTable masterData = new DataTable();
            SqlDataAdapter sqlAdapterLetters = new SqlDataAdapter();
            StringBuilder sb = new StringBuilder();
            string sqlSelectALL = string.Empty;

            // letter_object is selected so that each row's serialized value can be set in memory
            // and written back by Update.
            sb.AppendLine("SELECT practice_id, form_id,letter_type,class,version,");
            sb.AppendLine("name,description,letter_template,delete_ind,rtfdata,");
            sb.AppendLine("create_timestamp,created_by,modify_timestamp,modified_by,letter_object ");
            sb.AppendLine("FROM forms ");
            sb.AppendLine("WHERE practice_id = @practice_id");
            // Only forms not yet converted are loaded, so a rerun skips letters whose
            // letter_object was already saved.
            sb.AppendLine("and letter_object is null");
            sqlSelectALL = sb.ToString();

            try
            {
                using (var cn = new SqlConnection(_dbClient.ConnectionString))
                {
                    cn.Open();
                    sqlAdapterLetters.SelectCommand = new SqlCommand(sqlSelectALL, cn);
                    // A null practice id is sent as an empty string.
                    sqlAdapterLetters.SelectCommand.Parameters.AddWithValue("@practice_id", practiceID ?? string.Empty);
                    sqlAdapterLetters.Fill(masterData);

                    // Each letter counts two progress steps, one here and one in
                    // SaveLetterTemplate. With 3 rows that all convert, Maximum is 6 and is
                    // reached after 3 steps here and 3 there.
                    progressBar.Maximum = masterData.Rows.Count * 2;

                    Letter aLetter;
                    foreach (DataRow row in masterData.Rows)
                    {
                        aLetter = CreateLetter(row);

                        // A null letter leaves letter_object null in its row, so that form is
                        // loaded again on the next run.
                        if (aLetter != null)
                        {
                            row["letter_object"] = ConversionUtilities.SerializeObject(aLetter);
                            _LettersList.Add(aLetter);
                        }
                        else
                        {//Remove two from progress bar if the update did not work for the letter
                            //The other one will be for the serialization, which will be removed if the letter is null
                            progressBar.Maximum = progressBar.Maximum - 2;
                        }
                        progressBar.Increment(1);
                    }
                    // SqlCommandBuilder builds the UPDATE from the SELECT's metadata, which needs
                    // a primary key or unique column among the selected columns; without one,
                    // GetUpdateCommand throws and the catch below logs the practice.
                    SqlCommandBuilder sb1 = new SqlCommandBuilder(sqlAdapterLetters);
                    sqlAdapterLetters.UpdateCommand = sb1.GetUpdateCommand();
                    // Update sends only modified rows, which are the rows given a letter_object
                    // above.
                    sqlAdapterLetters.Update(masterData);

                }
            }
            catch(Exception ex)
            {
                // Letters added to _LettersList before a failure stay there, so SaveLetterTemplate
                // still writes their repository rows even if their letter_object was not saved.
                _Errors.AppendLine("Letters in Practice #" + practiceID + " could not be updated: " + ex.Message);
            }
            finally
            {
                sqlAdapterLetters.Dispose();
                masterData.Clear();
            }
        }//END method RetrieveLetters

        //------------------------------------------------------
        //Conversion Helper Function
        //Parses RTFData and Creates Letter Object
        //------------------------------------------------------
        private Letter CreateLetter(DataRow row)
        {//BEGIN method CreateLetter
            // A DBNull column yields an empty string from ToString, so null and whitespace-only
            // values both become "" here and in the assignments below.
            string letterData = (!string.IsNullOrWhiteSpace(row["rtfdata"].ToString())) ? row["rtfdata"].ToString() : "";

            Letter letter = new Letter();

            //Get variables from row and set them
            letter.PracticeID = (!string.IsNullOrWhiteSpace(row["practice_id"].ToString())) ? row["practice_id"].ToString() : "";
            letter.FormID = (!string.IsNullOrWhiteSpace(row["form_id"].ToString())) ? row["form_id"].ToString() : "";
            letter.Letter_Type = (!string.IsNullOrWhiteSpace(row["letter_type"].ToString())) ? row["letter_type"].ToString() : "";
            letter.Class = (!string.IsNullOrWhiteSpace(row["class"].ToString())) ? row["class"].ToString() : "";
            letter.Name = (!string.IsNullOrWhiteSpace(row["name"].ToString())) ? row["name"].ToString() : "";
            letter.Description = (!string.IsNullOrWhiteSpace(row["description"].ToString())) ? row["description"].ToString() : "";
            letter.Template = (!string.IsNullOrWhiteSpace(row["letter_template"].ToString())) ? row["letter_template"].ToString() : "";
            letter.DeleteIndicator = (!string.IsNullOrWhiteSpace(row["delete_ind"].ToString())) ? row["delete_ind"].ToString() : "";
            letter.LastName = "";
            letter.FirstName = "";
            letter.CreatedDate = (!string.IsNullOrWhiteSpace(row["create_timestamp"].ToString())) ? row["create_timestamp"].ToString() : "";
            letter.CreatedBy = (!string.IsNullOrWhiteSpace(row["created_by"].ToString())) ? row["created_by"].ToString() : "";
            letter.ModifiedDate = (!string.IsNullOrWhiteSpace(row["modify_timestamp"].ToString())) ? row["modify_timestamp"].ToString() : "";
            letter.ModifiedBy = (!string.IsNullOrWhiteSpace(row["modified_by"].ToString())) ? row["modified_by"].ToString() : "";
            letter.SourceRefID = "";
            // Every converted letter is marked as the default repository type and starts with the
            // header hidden.
            letter.ReposTypeDefault = "Y";
            letter.ShowLetterHeader = false;
            #region Letters to show practice header/logo
            // Contains is case-sensitive, so a type that contains "bdgt" only in lower case keeps
            // the header hidden.
            if (letter.Letter_Type.Contains("BDGT") || letter.Letter_Type.Contains("DEMAND"))
            {
                letter.ShowLetterHeader = true;
            }
            #endregion
            try
            {
                if (!string.IsNullOrEmpty(letterData))
                {
                    // ParseRTFData fills the letter from the RTF text; the token table is built
                    // only afterwards, from the parsed letter.
                    ConversionUtilities.ParseRTFData(letterData, ref letter);
                    ConversionUtilities.CreateAliasTokenTable(ref letter);
                    // Distinct relies on the token type's own equality, so duplicates are removed
                    // only as far as that equality defines them.
                    letter.AliasTokenTable = letter.AliasTokenTable.Distinct().ToList();
                    //Get rid of any similar values in case of repos data similarity

                    return letter;
                }
                else
                {//RTFData was null, There is no data to copy to letter_object column.
                    _Errors.AppendLine("Letter '" + letter.Name + "' in Practice #" + letter.PracticeID + " was not updated succesfully, RTFDATA was null.");
                    // A null return makes RetrieveLetters leave the row unconverted and lower the
                    // progress bar's maximum.
                    return null;
                }

            }
            catch
            {
                // The bare catch discards the exception, so only the letter name and practice
                // reach the log.
                _Errors.AppendLine("Letter '" + letter.Name + "' in Practice #" + letter.PracticeID + " had some invalid RTFDATA.");
                return null;
            }
        }//END method CreateLetter

        //------------------------------------------------------
        //Conversion Helper Function
        //Figures Out which practices to update Letters for
        //------------------------------------------------------
        private void FindAllPractices()
        {//BEGIN method FindAllPractices
            StringBuilder sb = new StringBuilder();
            string sqlSelectALL = string.Empty;

        // Grouping by practice gives one row per practice, together with the count of its
        // unconverted forms.
        sb.AppendLine("select distinct f.practice_id, p.practice_name, count(*)");
        sb.AppendLine("from forms f");
        sb.AppendLine("join practice p");
        sb.AppendLine("on f.practice_id = p.practice_id");
        // Unlike LettersNeedToBeSerialized, this query does not check rtfdata, so a practice whose
        // only unconverted forms lack RTF data is still listed, and those letters are then logged
        // as having null RTFDATA.
        sb.AppendLine("where letter_object is null");
        sb.AppendLine("group by f.practice_id, p.practice_name");
        sb.AppendLine("having count(*) > 0");
         
        sqlSelectALL = sb.ToString();

        SqlDataAdapter adapter = new SqlDataAdapter();
            try
            {
                using (var conn = new SqlConnection(_dbClient.ConnectionString))
                {
                    conn.Open();
                    adapter.SelectCommand = new SqlCommand(sqlSelectALL, conn);
                    // Fill appends to any rows the table already holds.
                    adapter.Fill(_availablePractices);
                }
            }
            catch(Exception ex)
            {
                // After a failure the table can stay empty, and the click handler then goes
                // straight to the summary.
                _Errors.AppendLine("The practices with letters to update could not be retrieved: " + ex.Message);
            }
            finally
            {
                adapter.Dispose();
            }

        }//END method FindAllPractices

        //------------------------------------------------------
        //Conversion Helper Function
        //Gathers "Extra" Data for the Reports table
        //This is all of the rows with the repos models
        //------------------------------------------------------
        public static List<DataRepositoryModel> GatherReposModelInfo(string headerFieldTags)
        {
            DataTable table = new DataTable();
            SqlDataAdapter adapter = new SqlDataAdapter();
            var ReposModels = new List<DataRepositoryModel>();
            StringBuilder sb = new StringBuilder();
            string sbstring = string.Empty;

            // Joins each field to its group and to that group's parent group, with the join
            // conditions written in the WHERE clause.
            sb.Append("Select rf.field_number, rfg.group_name, rf.display_name, ISNULL(rf.app_class_value,'') as app_class_value, rpfg.group_name as group_parent, rf.column_alias as ColumnToken");
            sb.Append(", rf.header_field_tag, rf.header_default_value ");
            sb.Append("from repos_field rf, repos_field_group rfg, repos_parent_field_group rpfg ");
            sb.Append("WHERE rf.group_number = rfg.group_number AND rfg.parent_group_number = rpfg.group_number ");
            List<string> tags = string.IsNullOrWhiteSpace(headerFieldTags) ? new List<string>() : SplitInList(headerFieldTags);
            // One placeholder per tag: for "('A','B')" the clause becomes "in (@tag0, @tag1)", and
            // the values are bound below.
            sb.Append("AND rf.header_field_tag in (" + string.Join(", ", tags.Select((t, n) => "@tag" + n)) + ")");


            sbstring = sb.ToString();

            // With no tags the clause would read "in ()", so the query is not run and an empty
            // list is returned.
            if (tags.Count > 0)
            {
                try
                {
                    using (var cn = new SqlConnection(_dbClient.ConnectionString))
                    {
                        cn.Open();
                        adapter.SelectCommand = new SqlCommand(sbstring, cn);
                        for (int n = 0; n < tags.Count; n++)
                        {
                            adapter.SelectCommand.Parameters.AddWithValue("@tag" + n, tags[n]);
                        }
                        adapter.Fill(table);
                    }

                    //Split the row data up into typed variables
                    int i = 1;
                    foreach (DataRow row in table.Rows)
                    {
                        // ConversionUtilities.AssembleReposModel turns each row into a model, and
                        // the models keep the order in which the query returned the rows.
                        ReposModels.Add(ConversionUtilities.AssembleReposModel(row));
                        i++;
                    }
                }
                catch (Exception)
                {
                    // do nothing
                }
                finally
                {
                    adapter.Dispose();
                }
            }
            return ReposModels;
        }//END method GatherReposModelInfo

        //------------------------------------------------------
        //Splits a parenthesized, comma separated list of
        //(optionally quoted) values into its individual values
        //------------------------------------------------------
        private static List<string> SplitInList(string list)
        {
            var items = new List<string>();
            // The outer parentheses are removed only when both are present.
            string s = list.Trim();
            if (s.StartsWith("(") && s.EndsWith(")"))
            {
                s = s.Substring(1, s.Length - 2);
            }
            var current = new StringBuilder();
            // inQuote is true while inside quotes; quoted marks that the current item began with a
            // quote, after which any text between the closing quote and the next comma is ignored.
            bool inQuote = false;
            bool quoted = false;
            for (int i = 0; i < s.Length; i++)
            {
                char c = s[i];
                if (inQuote)
                {
                    if (c != '\'')
                        current.Append(c);
                    else if (i + 1 < s.Length && s[i + 1] == '\'')
                    {
                        current.Append('\'');
                        i++;
                    }
                    else
                        inQuote = false;
                }
                else if (c == ',')
                {
                    // Unquoted items are trimmed and quoted items keep their inner spaces, so "( x
                    // , 'a,b' )" yields "x" and "a,b".
                    items.Add(quoted ? current.ToString() : current.ToString().Trim());
                    current.Clear();
                    quoted = false;
                }
                else if (c == '\'' && !quoted)
                {
                    // Text before the opening quote, such as leading spaces, is discarded.
                    current.Clear();
                    inQuote = true;
                    quoted = true;
                }
                else if (!quoted)
                {
                    current.Append(c);
                }
            }
            // The last item is added only if it was quoted or has non-space text: "a," yields just
            // "a", while "a,''" yields "a" and an empty string, and empty input yields an empty
            // list.
            if (quoted || current.ToString().Trim().Length > 0)
            {
                items.Add(quoted ? current.ToString() : current.ToString().Trim());
            }
            return items;
        }

        //------------------------------------------------------
        //Determines if there are Letters that are still unserialized.
        //------------------------------------------------------

        public bool LettersNeedToBeSerialized()
        {
            StringBuilder sb = new StringBuilder();
            string sqlSelectCount = string.Empty;
            int countOfLetters = 0;

            // Counts forms that have RTF data but no letter_object yet.
            sb.AppendLine("select count(*)");
            sb.AppendLine("from forms f");
            sb.AppendLine("where letter_object is null");
            sb.AppendLine("and rtfdata is not null");

            sqlSelectCount = sb.ToString();

            using (var conn = new SqlConnection(_dbClient.ConnectionString))
            {
                conn.Open();
                SqlCommand sqlSelectCommand = new SqlCommand(sqlSelectCount, conn);
                // If parsing fails, TryParse leaves countOfLetters at 0 and the method returns
                // false; exceptions from opening the connection or running the query are not
                // caught here and reach the caller.
                Int32.TryParse(sqlSelectCommand.ExecuteScalar().ToString(), out countOfLetters);
            }

            if (countOfLetters <= 0)
            {
                return false;
            }
                
            {
                return true;
            }
        }

        //------------------------------------------------------
        // Method 'btnExit_click'
        //
        // Exits the form when the user no longer needs to use
        // the upgrade utilities
        //------------------------------------------------------
        private void btnExit_click(object sender, System.EventArgs e)
        {
            // Disposes the shared static client before closing the form.
            _dbClient.Dispose();
            Close();

        }//END method btnExit_click

        #endregion methods

    }//END class LettersUpdateUtility

}//END namespace GalraNo.Shared.Letters 
