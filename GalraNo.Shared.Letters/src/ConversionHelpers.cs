/*
 * Rebuilds the repository template rows for each letter in _LettersList. For every letter it first
 * deletes the letter's existing repos_panel, repos_template_panel and repos_template rows, keyed
 * by the letter's FormID. It then looks up a field_number in repos_field for each alias token, and
 * for each match inserts one repos_panel row with a fresh GUID and one repos_template_panel row
 * linking it. Finally it inserts the repos_template row. Each statement runs on its own connection
 * inside its own try block, so a failure is appended to _Errors and the remaining statements still
 * run. The second namespace declares an abstract token-list factory and an ApptReminder
 * implementation that returns a fixed list of ConversionAliasToken entries.
 */
using System;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Collections.Generic;
using System.Data.SqlClient;

using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Shared.Letters
{ //BEGIN namespace GalraNo.Shared.Letters

    public partial class LettersUpdateUtility : Form
    { //BEGIN class LettersUpdateUtility


        #region methods

        //------------------------------------------------------
        //Conversion Helper Function
        //Saves the Letter Template to to the repos
        //------------------------------------------------------
        public void SaveLetterTemplate()
        { // BEGIN method SaveLetterTemplate
            // isForms is set to true here and not changed anywhere in this method, so the delete
            // block below runs for every letter.
            bool isForms = true;
            // The adapter only holds each command in turn through its Select, Insert and Delete
            // command properties; it is disposed once, after all letters are done.
            SqlDataAdapter sqlUpdateAdapter = new SqlDataAdapter();
            // One builder serves every statement; each try block clears it in its finally, so the
            // next statement starts from an empty buffer whether the previous one succeeded or
            // threw.
            StringBuilder sb = new StringBuilder();
            string letterKey = "";

            // Letters are handled one at a time and independently; a failure on one letter is
            // logged and the loop carries on with the next letter.
            foreach (Letter letter in _LettersList)
            {
                // dataArr has one slot per alias token, which is the most panels a letter can
                // receive, because at most one panel is inserted per token.
                string[] dataArr = new string[letter.AliasTokenTable.Count()];
                int pagNum = 0;
                // FormID is the repos_template_id for every delete and insert of this letter, so
                // the removed rows and the newly written rows share the same key.
                letterKey = letter.FormID;

                //Delete rows from repos_panel
                if (isForms == true)
                {
                    // Panels are deleted before the link rows because this statement finds them
                    // through repos_template_panel; if the links were deleted first, this subquery
                    // would match nothing.
                    sb.Append("DELETE FROM repos_panel WHERE panel_id IN ");
                    sb.Append("(SELECT panel_id FROM repos_template_panel ");
                    sb.Append("WHERE repos_template_id = @repos_template_id)");
                    try
                    {
                        using (var cn = new SqlConnection(_dbClient.ConnectionString))
                        {
                            cn.Open();
                            // Each statement opens its own connection and no transaction spans
                            // them, so deletes that succeed stay committed even if a later insert
                            // fails.
                            sqlUpdateAdapter.DeleteCommand = new SqlCommand(sb.ToString(), cn);
                            sqlUpdateAdapter.DeleteCommand.Parameters.AddWithValue("@repos_template_id", letterKey);
                            sqlUpdateAdapter.DeleteCommand.ExecuteNonQuery();
                        }

                    }
                    catch (Exception e)
                    {
                        // The exception text is logged, and the method goes on to the next delete.
                        _Errors.AppendLine("Letter " + letter.Name + " --- Error deleting from repos_panel.");
                        _Errors.AppendLine(e.ToString());
                    }
                    finally
                    {
                        sb = sb.Clear();
                    }
                    

                    //Delete rows from repos_template_panel
                    sb.Append("DELETE FROM repos_template_panel WHERE ");
                    sb.Append("repos_template_id = @repos_template_id");
                    try
                    {
                        using (var cn = new SqlConnection(_dbClient.ConnectionString))
                        {
                            cn.Open();
                            sqlUpdateAdapter.DeleteCommand = new SqlCommand(sb.ToString(), cn);
                            sqlUpdateAdapter.DeleteCommand.Parameters.AddWithValue("@repos_template_id", letterKey);
                            sqlUpdateAdapter.DeleteCommand.ExecuteNonQuery();
                        }

                    }
                    catch (Exception e)
                    {
                        _Errors.AppendLine("Letter '" + letter.Name + "' in Practice #" + letter.PracticeID + " --- Error deleting from repos_template_panel.");
                        _Errors.AppendLine(e.ToString());
                    }
                    finally
                    {
                        sb = sb.Clear();
                    }

                    //Delete rows from repos_template
                    sb.Append("DELETE FROM repos_template WHERE repos_template_id = @repos_template_id");
                    try
                    {
                        using (var cn = new SqlConnection(_dbClient.ConnectionString))
                        {
                            cn.Open();
                            sqlUpdateAdapter.DeleteCommand = new SqlCommand(sb.ToString(), cn);
                            sqlUpdateAdapter.DeleteCommand.Parameters.AddWithValue("@repos_template_id", letterKey);
                            sqlUpdateAdapter.DeleteCommand.ExecuteNonQuery();
                        }

                    }
                    catch (Exception e)
                    {
                        _Errors.AppendLine("Letter '" + letter.Name + "' in Practice #" + letter.PracticeID + " --- Error deleting from repos_template.");
                        _Errors.AppendLine(e.ToString());
                    }
                    finally
                    {
                        sb = sb.Clear();
                    }
                }

                // id is shared by all tokens of this letter, and each successful lookup overwrites
                // it.
                int id = 0;
                //Insert into repos tables
                if (letter.AliasTokenTable.Count() > 0)
                {
                    // pagNum starts at -1 and is incremented before each use, so the first matched
                    // token writes dataArr[0]. With 3 tokens of which 2 match, slots 0 and 1 are
                    // filled and slot 2 stays null.
                    pagNum = -1;
                    foreach (var token in letter.AliasTokenTable)
                    {
                        object result = 0;
                        try
                        {
                            using (var conn = new SqlConnection(_dbClient.ConnectionString))
                            {
                                conn.Open();
                                sqlUpdateAdapter.SelectCommand = new SqlCommand("select field_number from repos_field where column_alias = @column_alias", conn);
                                // A null token text is sent as an empty string, which finds a row
                                // only if some repos_field row has an empty column_alias.
                                sqlUpdateAdapter.SelectCommand.Parameters.AddWithValue("@column_alias", token.Token ?? string.Empty);

                                // ExecuteScalar returns the first column of the first row, so if
                                // several repos_field rows share the alias, only the first one
                                // returned is used.
                                result = sqlUpdateAdapter.SelectCommand.ExecuteScalar();
                            }
                        }
                        catch (Exception e)
                        {
                            _Errors.AppendLine("Letter '" + letter.Name + "' in Practice #" + letter.PracticeID + " --- Error reading from repos_field.");
                            _Errors.AppendLine(e.ToString());
                            // A failed lookup skips only this token; the remaining tokens and the
                            // template insert still run.
                            continue;
                        }

                        // ExecuteScalar returns null when no repos_field has this alias. Such a
                        // token is skipped, and no panel is created for it. A NULL field_number
                        // is skipped in the same way.
                        if (result != null && result != DBNull.Value)
                        {
                            // Any numeric field_number is converted; zero and negative values are
                            // then skipped by the next check.
                            id = Convert.ToInt32(result);
        
                            if (id > 0)
                            {
                                pagNum++;

                                // A new GUID string becomes the panel_id, and the link insert
                                // below reuses the same value so the two rows match.
                                dataArr[pagNum] = Guid.NewGuid().ToString();

                                //repos_panel Insert
                                sb.Append("INSERT INTO repos_panel ");
                                sb.Append("(panel_id, field_number, font_name, font_size, font_underline_ind, font_bold_ind, font_italic_ind, field_row, field_left, field_width, field_height, field_format, text_alignment, field_top, text_angle, font_color, create_timestamp, created_by, modify_timestamp, modified_by) ");
                                sb.Append("VALUES ");
                                // Every panel gets the same fixed values (Arial, size 12, 'N'
                                // flags, 'LM' alignment, GETDATE() timestamps); only panel_id and
                                // field_number differ from one panel to the next.
                                sb.Append("('" + dataArr[pagNum] + "', '" + id + "', 'Arial', '12', 'N', 'N', 'N', 1, 1, 1, 1, 0, 'LM', NULL, 0, 0, GETDATE(), 0, GETDATE(), 0)");
                                try
                                {
                                    using (var cn = new SqlConnection(_dbClient.ConnectionString))
                                    {
                                        cn.Open();
                                        sqlUpdateAdapter.InsertCommand = new SqlCommand(sb.ToString(), cn);
                                        // This insert has no parameters; both varying values are
                                        // part of the statement text.
                                        sqlUpdateAdapter.InsertCommand.ExecuteNonQuery();
                                    }
                                }
                                catch (Exception e)
                                {
                                    // If the panel insert fails, the link insert below still runs
                                    // with the same panel_id.
                                    _Errors.AppendLine("Letter '" + letter.Name + "' in Practice #" + letter.PracticeID + " --- Error inserting from repos_panel.");
                                    _Errors.AppendLine(e.ToString());
                                }
                                finally
                                {
                                    sb = sb.Clear();
                                }

                                //repos_template_panel Insert
                                sb.Append("INSERT INTO repos_template_panel (repos_template_id, panel_id, create_timestamp, created_by, modify_timestamp, modified_by) ");
                                sb.Append("VALUES ");
                                // The template id is passed as a parameter, while the panel_id is
                                // part of the statement text.
                                sb.Append("(@repos_template_id, '" + dataArr[pagNum] + "', GETDATE(), 0, GETDATE(), 0)");
                                try
                                {
                                    using (var cn = new SqlConnection(_dbClient.ConnectionString))
                                    {
                                        cn.Open();
                                        sqlUpdateAdapter.InsertCommand = new SqlCommand(sb.ToString(), cn);
                                        sqlUpdateAdapter.InsertCommand.Parameters.AddWithValue("@repos_template_id", letterKey);
                                        sqlUpdateAdapter.InsertCommand.ExecuteNonQuery();
                                    }
                                }
                                catch (Exception e)
                                {
                                    _Errors.AppendLine("Letter '" + letter.Name + "' in Practice #" + letter.PracticeID + " --- Error inserting from repos_template_panel.");
                                    _Errors.AppendLine(e.ToString());
                                }
                                finally
                                {
                                    sb = sb.Clear();
                                }
                            } //END if (id > 0)
                        } //END if (result != null)
                    } //END foreach (aliasToken)

                    //repos_template Insert
                    sb.Append("INSERT INTO repos_template (repos_template_id, template_type_number, create_timestamp, created_by, modify_timestamp, modified_by) ");
                    sb.Append("VALUES ");
                    // template_type_number is always 2 for templates written by this method.
                    sb.Append("(@repos_template_id, 2, GETDATE(), 0, GETDATE(), 0)");
                    try
                    {
                        using (var cn = new SqlConnection(_dbClient.ConnectionString))
                        {
                            cn.Open();
                            sqlUpdateAdapter.InsertCommand = new SqlCommand(sb.ToString(), cn);
                            sqlUpdateAdapter.InsertCommand.Parameters.AddWithValue("@repos_template_id", letterKey);
                            sqlUpdateAdapter.InsertCommand.ExecuteNonQuery();
                        }
                    }
                    catch (Exception e)
                    {
                        _Errors.AppendLine("Letter '" + letter.Name + "' in Practice #" + letter.PracticeID + " --- Error inserting from repos_template.");
                        _Errors.AppendLine(e.ToString());
                    }
                    finally
                    {
                        sb = sb.Clear();
                    }


                } //END if (alias tokens)
                // Each letter in the list advances the bar one step here; RetrieveLetters adds the
                // other step, so each converted letter counts two steps in all.
                progressBar.Increment(1);
            } //END foreach (letter in List<Letter>)

            sqlUpdateAdapter.Dispose();

        } //END method SaveLetterTemplate


        #endregion methods


    } //END class LettersUpdateUtility


} //END namespace GalraNo.Shared.Letters 



namespace GalraNo.Shared.Letters.ConversionList
{
    /// <summary>
    /// Base type for factories that return a list of ConversionAliasToken entries; Letter_Type
    /// defaults to an empty string.
    /// </summary>
    internal abstract class ConversionListBase
    {
        internal abstract List<ConversionAliasToken> CreateList(string Letter_Type = "");
    }

    internal class ApptReminder : ConversionListBase
    {
        /// <summary>
        /// ApptReminder ignores Letter_Type and builds a new list of the same 25 tokens on every
        /// call, so a caller can change the returned list without affecting later calls.
        /// </summary>
        internal override List<ConversionAliasToken> CreateList(string Letter_Type = "")
        {
            // The second constructor argument runs from 1 to 24 in order and is 100 for the last
            // entry; the Loc_ entries and the last entry pass an empty string as their final
            // argument.
            return new List<ConversionAliasToken>()
            {
                new ConversionAliasToken(
                    "Prac_Name",
                    1,
                    "Practice Name",
                    "pm_practice_name",
                    "Prac_Name"
                ),
                new ConversionAliasToken(
                    "Prac_Add1",
                    2,
                    "Practice Address 1",
                    "pm_address_1",
                    "Prac_Addr1"
                ),
                new ConversionAliasToken(
                    "Prac_Add2",
                    3,
                    "Practice Address 2",
                    "pm_address_2",
                    "Prac_Addr2"
                ),
                new ConversionAliasToken(
                    "Prac_CityStZip",
                    4,
                    "Practice City, State  Zip",
                    "pm_city, pm_state, pm_zip",
                    "Prac_CityStZip"
                ),
                new ConversionAliasToken(
                    "Prac_Phone",
                    5,
                    "Practice Phone",
                    "pm_phone",
                    "Prac_Phone"
                ),
                new ConversionAliasToken(
                    "Pat_FullName",
                    6,
                    "Patient Full Name",
                    "np_last_name, np_first_name, np_middle_name",
                    "Pat_FullName"
                ),
                new ConversionAliasToken(
                    "Pat_Add1",
                    7,
                    "Patient Street Address 1",
                    "np_addr_1",
                    "Pat_Addr1"
                ),
                new ConversionAliasToken(
                    "Pat_Add2",
                    8,
                    "Patient Street Address 2",
                    "np_addr_2",
                    "Pat_Addr2"
                ),
                new ConversionAliasToken(
                    "Pat_CityStZip",
                    9,
                    "Patient City, State  Zip",
                    "np_city, np_state, np_zip",
                    "Pat_CityStZip"
                ),
                new ConversionAliasToken(
                    "Pat_Country",
                   10,
                    "Patient Country",
                    "np_pat_country",
                    "Pat_Country"
                ),
                new ConversionAliasToken(
                    "Pat_FirstName",
                    11,
                    "Patient First Name",
                    "np_first_name",
                    "Pat_FirstName"
                ),
                new ConversionAliasToken(
                    "Pat_NickName",
                    12,
                    "Patient Nick Name",
                    "np_nick_name",
                    "Pat_NickName"
                ),
                new ConversionAliasToken(
                    "Event_name",
                    13,
                    "Appointment Event",
                    "a_event",
                    "Appt_Event"
                ),
                new ConversionAliasToken(
                    "Appt_Details",
                    14,
                    "Appointment Details",
                    "a_details",
                    "Appt_Details"
                ),
                new ConversionAliasToken(
                    "Appt_Date",
                    15,
                    "Appointment Date",
                    "a_appt_date",
                    "Appt_Date"
                ),
                new ConversionAliasToken(
                    "Appt_Time",
                    16,
                    "Appointment Time",
                    "a_begintime",
                    "Appt_Time"
                ),
                new ConversionAliasToken(
                    "Loc_Name",
                    17,
                    "Encounter Location Name",
                    "lm_location_name",
                    ""
                ),
                new ConversionAliasToken(
                    "Loc_Add1",
                    18,
                    "Location Address",
                    "lm_location_addr",
                    ""
                ),
                new ConversionAliasToken(
                    "Loc_Add2",
                    19,
                    "Location Address 2",
                    "lm_location_addr_2",
                    ""
                ),
                new ConversionAliasToken(
                    "Loc_CityStZip",
                    20,
                    "Location City, State  Zip",
                    "lm_location_city, lm_location_state, lm_location_zip",
                    ""
                ),
                new ConversionAliasToken(
                    "Loc_Phone",
                    21,
                    "Location Phone",
                    "lm_location_phone",
                    ""
                ),
                new ConversionAliasToken(
                    "Provider",
                    22,
                    "Rendering Physician",
                    "pm_rendering_name",
                    "Rend_Phy"
                ),
                new ConversionAliasToken(
                    "Pat_PerNbr",
                    23,
                    "Person Number",
                    "np_person_nbr",
                    "Pat_PerNbr"
                ),
                new ConversionAliasToken(
                    "Pat_FullName_PrefixSuffix",
                    24,
                    "Patient Full Name With Prefix/Suffix",
                    "pat_name_pre_suf",
                    "Pat_Name_Pre_Suf"
                ),
                new ConversionAliasToken(
                    "Today",
                    100,
                    "System Date (mmddyy)",
                    "system_date_1a",
                    ""
                ),
            };
        }
    }
}
