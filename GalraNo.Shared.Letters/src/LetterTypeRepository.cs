/*
 * Reads, inserts and updates letter types in form_type_mstr. Each method opens its own
 * DatabaseClient for the process instance and disposes of it before returning. GetAll loads the
 * current practice's rows into LetterType objects and turns every database NULL into an empty
 * string. InsertLetterType and UpdateLetterType bind a LetterType's fields as parameters and
 * report success as a bool. No method throws to its caller: exceptions go to
 * Helper.MISC.MMErrorMsg, and the method returns what it has so far, or false. No state is shared
 * between calls, so they may be made in any order.
 */
using System;
using System.Collections.Generic;
using System.Text;
using GalraNo.Data;
using GalraNo.Core;

namespace GalraNo.Shared.Letters
{
    public class LetterTypeRepository
    {
        /// <summary>
        /// Returns the letter types of the practice in Helper.MISC.PracticeID, sorted by
        /// description. Rows whose description is empty or NULL are left out, since NULL &lt;&gt;
        /// '' is not true in SQL.
        /// </summary>
        public List<LetterType> GetAll()
        {
            List<LetterType> lstLetterType = new List<LetterType>();
            List<SmartParam> smartParams = new List<SmartParam>();
            smartParams.Add(new SmartParam("@PracticeID", Helper.MISC.PracticeID, System.Data.ParameterDirection.Input));
            StringBuilder sqlStrBuilder = new StringBuilder();
            sqlStrBuilder.Append("SELECT ");
            sqlStrBuilder.Append("ftm.practice_id, letter_type, class, description, default_form, ftm.delete_ind, ftm.create_timestamp, ftm.modify_timestamp, ftm.created_by, ftm.modified_by, ");
            // Correlated subqueries turn the creator and modifier ids into display names. When no
            // user_mstr row matches, the column is NULL and ends up as an empty string below.
            sqlStrBuilder.Append("(select first_name + ' ' + last_name from user_mstr where user_id=ftm.created_by) as CreatedByName, ");
            sqlStrBuilder.Append("(select first_name + ' ' + last_name from user_mstr where user_id=ftm.modified_by) as ModifiedByName ");
            sqlStrBuilder.Append("FROM form_type_mstr ftm ");
            sqlStrBuilder.Append("WHERE ftm.practice_id = @PracticeID and description <> '' ");
            sqlStrBuilder.Append("ORDER BY description");

            try
            {
                // The reader is nested inside the client's using block, so it is disposed first,
                // before the connection it reads from.
                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataReader sdr = new SmartDataReader(sqlStrBuilder.ToString(), db, smartParams.ToArray()))
                    {
                        while (sdr.Read())
                        {
                            LetterType letterType = new LetterType();

                            // Every column is read the same way: a NULL becomes "", and anything
                            // else is converted with ToString. Numbers and timestamps therefore
                            // arrive as text.
                            letterType.PracticeID =             !((NGValue)sdr["practice_id"]).IsNull ? (((NGValue)sdr["practice_id"]).GetValue()).ToString() : "";
                            letterType.Letter_Type =            !((NGValue)sdr["letter_type"]).IsNull ? (((NGValue)sdr["letter_type"]).GetValue()).ToString() : "";
                            letterType.Class =                  !((NGValue)sdr["class"]).IsNull ? (((NGValue)sdr["class"]).GetValue()).ToString() : "";
                            letterType.Description =            !((NGValue)sdr["description"]).IsNull ? (((NGValue)sdr["description"]).GetValue()).ToString() : "";
                            letterType.DefaultForm =            !((NGValue)sdr["default_form"]).IsNull ? (((NGValue)sdr["default_form"]).GetValue()).ToString() : "";
                            letterType.DeleteIndicator =        !((NGValue)sdr["delete_ind"]).IsNull ? (((NGValue)sdr["delete_ind"]).GetValue()).ToString() : "";
                            letterType.CreatedBy =              !((NGValue)sdr["created_by"]).IsNull ? (((NGValue)sdr["created_by"]).GetValue()).ToString() : "";
                            letterType.CreatedByName =          !((NGValue)sdr["CreatedByName"]).IsNull ? (((NGValue)sdr["CreatedByName"]).GetValue()).ToString() : "";
                            letterType.CreatedDate =            !((NGValue)sdr["create_timestamp"]).IsNull ? (((NGValue)sdr["create_timestamp"]).GetValue()).ToString() : "";
                            letterType.ModifiedBy =             !((NGValue)sdr["modified_by"]).IsNull ? (((NGValue)sdr["modified_by"]).GetValue()).ToString() : "";
                            letterType.ModifiedByName =         !((NGValue)sdr["ModifiedByName"]).IsNull ? (((NGValue)sdr["ModifiedByName"]).GetValue()).ToString() : "";
                            letterType.ModifiedDate =           !((NGValue)sdr["modify_timestamp"]).IsNull ? (((NGValue)sdr["modify_timestamp"]).GetValue()).ToString() : "";
                            // SQLModify is not a column of the query and is cleared here.
                            letterType.SQLModify = "";

                            lstLetterType.Add(letterType);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // A failure mid-read is reported and swallowed. The caller gets the rows added
                // before the failure, possibly none, and cannot tell this apart from a short
                // result.
                Helper.MISC.MMErrorMsg(ex, "", "");
            }

            return lstLetterType;
        }

        /// <summary>
        /// Adds one row from the given LetterType and returns true only when the database reports
        /// at least one affected row.
        /// </summary>
        public bool InsertLetterType(LetterType Letter_Type)
        {
            StringBuilder sqlStrBuilder = new StringBuilder();
            List<SmartParam> smartParams = new List<SmartParam>();
            bool successful = false;

            sqlStrBuilder.Append("INSERT INTO form_type_mstr ");
            sqlStrBuilder.Append("(practice_id, letter_type, class, description, default_form, delete_ind, ");
            sqlStrBuilder.Append("created_by, create_timestamp, modified_by, modify_timestamp) ");
            sqlStrBuilder.Append("VALUES ");
            sqlStrBuilder.Append("(@PracticeID, @LetterType, @Class, @Description, @DefaultForm, @DeleteIndicator, ");
            // Both timestamps come from the server's GETDATE() at insert time, so CreatedDate and
            // ModifiedDate on the object are not written.
            sqlStrBuilder.Append("@CreatedBy, GETDATE(), @ModifiedBy, GETDATE())");

            // Values are bound as parameters, so field text never becomes part of the SQL string.
            smartParams.Add(new SmartParam("@PracticeID", Letter_Type.PracticeID, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@LetterType", Letter_Type.Letter_Type, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@Class", Letter_Type.Class, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@Description", Letter_Type.Description, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@DefaultForm", Letter_Type.DefaultForm, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@DeleteIndicator", Letter_Type.DeleteIndicator, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@CreatedBy", Letter_Type.CreatedBy, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@ModifiedBy", Letter_Type.ModifiedBy, System.Data.ParameterDirection.Input));

            try
            {
                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    int result = db.ExecuteNonQuery(sqlStrBuilder.ToString(), smartParams.ToArray());

                    // A count of 0 means nothing was inserted and yields false.
                    if (result < 1)
                    {
                        successful = false;
                    }
                    else
                    {
                        successful = true;
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception from opening the connection or running the statement is reported
                // here and turned into false.
                Helper.MISC.MMErrorMsg(ex, "", "");
                successful = false;
            }

            return successful;
        }

        /// <summary>
        /// Rewrites class, description, default form, delete flag and modifier of the row matched
        /// by PracticeID and Letter_Type. Those two key fields and created_by are not changed by
        /// this method.
        /// </summary>
        public bool UpdateLetterType(LetterType Letter_Type)
        {
            StringBuilder sqlStrBuilder = new StringBuilder();
            List<SmartParam> smartParams = new List<SmartParam>();
            bool successful = false;

            sqlStrBuilder.Append("UPDATE form_type_mstr SET ");
            sqlStrBuilder.Append("class = @Class, description = @Description, default_form = @DefaultForm, delete_ind = @DeleteIndicator, ");
            // modify_timestamp is stamped by the server, so ModifiedDate on the object is ignored.
            sqlStrBuilder.Append("modified_by = @ModifiedBy, modify_timestamp = GETDATE() ");
            // If no row has this practice and letter type, nothing is updated, result is 0, and
            // the method returns false rather than inserting.
            sqlStrBuilder.Append("WHERE practice_id = @PracticeID AND letter_type = @LetterType");

            smartParams.Add(new SmartParam("@PracticeID", Letter_Type.PracticeID, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@LetterType", Letter_Type.Letter_Type, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@Class", Letter_Type.Class, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@Description", Letter_Type.Description, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@DefaultForm", Letter_Type.DefaultForm, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@DeleteIndicator", Letter_Type.DeleteIndicator, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@CreatedBy", Letter_Type.CreatedBy, System.Data.ParameterDirection.Input));
            smartParams.Add(new SmartParam("@ModifiedBy", Letter_Type.ModifiedBy, System.Data.ParameterDirection.Input));

            try
            {
                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    int result = db.ExecuteNonQuery(sqlStrBuilder.ToString(), smartParams.ToArray());

                    // A match on several rows would still return true, since any count of one or
                    // more counts as success.
                    if (result < 1)
                    {
                        successful = false;
                    }
                    else
                    {
                        successful = true;
                    }
                }
            }
            catch (Exception ex)
            {
                // As with the insert, the exception is reported and the caller only sees false.
                Helper.MISC.MMErrorMsg(ex, "", "");
                successful = false;
            }

            return successful;
        }
    }
}
