/*
 * Reads and writes letter definitions kept as rows of the forms table, each holding the whole
 * letter as a serialized object in letter_object next to a few queryable columns, always scoped by
 * practice. The read methods deserialize that object and overlay creator and modifier names and
 * the version from two joins on user_mstr. They then pass each letter through
 * ReconcileAliasFieldNumbers, which can write the letter back. CreateLetter first builds a
 * numbered, unique name through RenameLetterName and LetterNameProvided; these share the
 * CurrentLetterSet name cache and can show a modal prompt from NGInputBox. Helper.MISC must be set
 * before any call, and database errors caught here go to its MMErrorMsg and are not rethrown, so
 * callers see short lists or false.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using GalraNo.Data;
using GalraNo.Data.DataAccessService;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Odbc;
using GalraNo.Core;
using static GalraNo.Shared.Letters.Utilities;

namespace GalraNo.Shared.Letters
{
    public class LetterRepository
    {
        /// <summary>
        /// Cache of the trimmed, lowercased names of every letter of one type in the current
        /// practice. GetCurrentLetterNamesSameType fills it, RenameLetterName and
        /// LetterNameProvided read it to detect duplicates, and CreateLetter resets it to null when
        /// it finishes so the next naming pass queries again.
        /// </summary>
        private List<string> _currentLetterSet;

        /// <summary>
        /// Leaves Helper.MISC and Helper.ODBC untouched, so every method below depends on
        /// Helper.MISC having been assigned before this instance is used.
        /// </summary>
        public LetterRepository()
        { //default constructor
            
        }

        /// <summary>
        /// Every method reads practice, user and error handling from Helper.MISC, so a null value
        /// is rejected here rather than failing later in a query.
        /// </summary>
        public LetterRepository(MITAREXMisc _MISC, NGEPMCDB _ODBC = null)
        {
            if (_MISC != null)
            {
                Helper.MISC = _MISC;
            }
            else
            {
                throw new Exception("Misc cannot be null in the LetterRepository.");
            }

            // A null ODBC argument keeps whatever Helper.ODBC already holds instead of clearing
            // it.
            if (_ODBC != null)
            {
                Helper.ODBC = _ODBC;
            }
        }

        /// <summary>
        /// Returns every letter of the current practice that is not flagged deleted, ordered by
        /// name and then description. A row with an empty letter_object still yields a letter: a
        /// blank Letter that carries only the user names and the version. If the query fails, the
        /// letters read so far are returned.
        /// </summary>
        public List<Letter> GetAll()
        {
            List<Letter> _letters = new List<Letter>();
            List<SmartParam> _Params = new List<SmartParam>();
            _Params.Add(new SmartParam("@PracticeID", Helper.MISC.PracticeID, ParameterDirection.Input));
            StringBuilder _query = new StringBuilder();
            _query.Append("SELECT ");
            _query.Append("F.form_id, F.delete_ind, F.letter_type, F.Name, F.create_timestamp, F.modify_timestamp, F.description, F.rtfdata, F.sqldata, F.letter_template, F.version, ");
            _query.Append("UM.last_name c_last_name, UM.first_name c_first_name, UM1.last_name m_last_name, UM1.first_name m_first_name, F.letter_object ");
            _query.Append("FROM forms(NOLOCK) F left join user_mstr(NOLOCK) UM on F.created_by = UM.user_id left join user_mstr(NOLOCK) UM1 on F.modified_by = UM1.user_id ");
            // Treats only 'N' or NULL in delete_ind as visible, so letters hidden through
            // SetLetterHide drop out of this list.
            _query.Append("WHERE F.practice_id = @PracticeID  AND (F.delete_ind = 'N' OR F.delete_ind IS NULL) ");
            _query.Append("ORDER BY F.name, F.description");


            // The reader opened inside also has to close before this connection is disposed, which
            // the nested using blocks guarantee.
            using (DatabaseClient _dbConnection = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    using (SmartDataReader _dataReader = new SmartDataReader(_query.ToString(), _dbConnection, _Params.ToArray()))
                    {    
                        while (_dataReader.Read())
                        {
                            var _letter = new Letter();

                            // A missing or empty serialized object leaves the freshly constructed
                            // blank Letter in place instead of deserializing.
                            string _letter_object = !_dataReader["letter_object"].IsNull ? _dataReader["letter_object"].GetValue().ToString() : "";
                            if (!string.IsNullOrEmpty(_letter_object))
                            {
                                _letter = Serializer.DeSerializeObject(_letter_object);
                            }
                            // Both user joins are left joins, so a creator or modifier missing
                            // from user_mstr yields NULL columns, which become empty strings here.
                            _letter.LastName  = !_dataReader["c_last_name"].IsNull ? _dataReader["c_last_name"].GetValue().ToString() : "";
                            _letter.FirstName = !_dataReader["c_first_name"].IsNull ? _dataReader["c_first_name"].GetValue().ToString() : "";
                            _letter.ModifiedLastName = !_dataReader["m_last_name"].IsNull ? _dataReader["m_last_name"].GetValue().ToString() : "";
                            _letter.ModifiedFirstName = !_dataReader["m_first_name"].IsNull ? _dataReader["m_first_name"].GetValue().ToString() : "";
                            _letter.Version = !_dataReader["version"].IsNull ? _dataReader["version"].GetValue().ToString() : "";

                            //Reconcile the Field Numbers if letter body contains any aliases.
                            //Current naming standard prohibits having Aliases AND embedding Field tags.
                            ReconcileAliasFieldNumbers(ref _letter);
                            
                            _letters.Add(_letter);
                        }
                    }
                }
                
                catch(Exception e)
                {
                    // Errors from the reader or from reconciliation end the loop early; the catch
                    // does not rethrow, so the caller gets a partial list with no signal of
                    // failure.
                    Helper.MISC.MMErrorMsg(e, "","");
                }
            }

            return _letters;
        }

        /// <summary>
        /// Returns the letters of one type in the current practice. Unlike GetAll, it does not
        /// filter on delete_ind, and it skips rows whose letter_object is empty instead of
        /// returning blank letters.
        /// </summary>
        public List<Letter> GetByLetterType(string letterType)
        {            
            if (String.IsNullOrEmpty(letterType))
            {
                throw new ArgumentNullException("letterType", "The Letter Type cannot be null or empty.");
            }

            List<Letter> _letters = new List<Letter>();
            List<SmartParam> _Params = new List<SmartParam>();
            _Params.Add(new SmartParam("@PracticeID", Helper.MISC.PracticeID, ParameterDirection.Input));
            _Params.Add(new SmartParam("@LetterType", letterType, ParameterDirection.Input));
            StringBuilder _query = new StringBuilder();
            _query.Append("SELECT ");
            _query.Append("F.form_id, F.delete_ind, F.letter_type, F.Name, F.create_timestamp, F.modify_timestamp, F.description, F.rtfdata, F.sqldata, F.letter_template, F.version, ");
            _query.Append("UM.last_name c_last_name, UM.first_name c_first_name, UM1.last_name m_last_name, UM1.first_name m_first_name, F.letter_object ");
            _query.Append("FROM forms(NOLOCK) F left join user_mstr(NOLOCK) UM on F.created_by = UM.user_id left join user_mstr(NOLOCK) UM1 on F.modified_by = UM1.user_id ");
            // Hidden or deleted-flagged rows are included, so callers that need only visible
            // letters must check DeleteIndicator themselves.
            _query.Append("WHERE (F.letter_type = @LetterType AND F.practice_id = @PracticeID) ");
            _query.Append("ORDER BY F.name, F.description");

           
            using (DatabaseClient _dbConnection = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    using (SmartDataReader _dataReader = new SmartDataReader(_query.ToString(), _dbConnection, _Params.ToArray()))
                    {
                        while (_dataReader.Read())
                        {

				    var _letter = new Letter();

                            string _letter_object = !_dataReader["letter_object"].IsNull ? _dataReader["letter_object"].GetValue().ToString() : "";
                            // Rows with no serialized object are skipped entirely here, so the
                            // count can be lower than the number of matching rows.
                            if (!string.IsNullOrEmpty(_letter_object))
                            {
                                _letter = Serializer.DeSerializeObject(_letter_object);
						    _letter.LastName = !_dataReader["c_last_name"].IsNull ? _dataReader["c_last_name"].GetValue().ToString() : "";
						    _letter.FirstName = !_dataReader["c_first_name"].IsNull ? _dataReader["c_first_name"].GetValue().ToString() : "";
						    _letter.ModifiedLastName = !_dataReader["m_last_name"].IsNull ? _dataReader["m_last_name"].GetValue().ToString() : "";
						    _letter.ModifiedFirstName = !_dataReader["m_first_name"].IsNull ? _dataReader["m_first_name"].GetValue().ToString() : "";

						    _letter.Version = !_dataReader["version"].IsNull ? _dataReader["version"].GetValue().ToString() : "";

						    //Reconcile the Field Numbers if letter body contains any aliases.
						    //Current naming standard prohibits having Aliases AND embedding Field tags.
						    ReconcileAliasFieldNumbers(ref _letter);
						    _letters.Add(_letter);
                            }
                        }
                    }
                }
                catch (Exception e)
                {
                    Helper.MISC.MMErrorMsg(e, "", "");
                }
            }
            return _letters;
        }

         /// <summary>
         /// Looks up letters by a comma-separated ID list in the practice passed in, not the one in
         /// Helper.MISC. Like GetByLetterType, it returns only rows with a non-empty letter_object.
         /// </summary>
         public List<Letter> GetByLetterIDs(string letterIDs,string PracticeID)
        {
            
            if (string.IsNullOrEmpty(letterIDs))
            {
                throw new ArgumentNullException("letterIDs", "The Letter ID's cannot be null or empty.");
            }

	     List<Letter> _letters = new List<Letter>();

            DatabaseClient dbConnection = new DatabaseClient(InstanceMgr.ProcessInstance);         
            List<SmartParam> _Params = new List<SmartParam>();
            _Params.Add(new SmartParam("@PracticeID", PracticeID, ParameterDirection.Input));
            // Each ID becomes its own parameter, so the raw input string is never placed into the
            // SQL text.
            List<string> _letterIDList = SplitLetterIDs(letterIDs);
            for (int i = 0; i < _letterIDList.Count; i++)
            {
                _Params.Add(new SmartParam("@LetterID" + i.ToString(), _letterIDList[i], ParameterDirection.Input));
            }
            // For example, three IDs give "@LetterID0,@LetterID1,@LetterID2". An input that splits
            // to nothing, such as "()", gives NULL, so the IN clause matches no rows and an empty
            // list comes back.
            string _letterIDParams = _letterIDList.Count > 0 ? String.Join(",", _letterIDList.Select((x, i) => "@LetterID" + i.ToString())) : "NULL";
            StringBuilder _query = new StringBuilder();
            _query.Append("SELECT ");
            _query.Append("F.form_id, F.delete_ind, F.letter_type, F.Name, F.create_timestamp, F.modify_timestamp, F.description, F.rtfdata, F.sqldata, F.letter_template, F.version, ");
            _query.Append("UM.last_name c_last_name, UM.first_name c_first_name, UM1.last_name m_last_name, UM1.first_name m_first_name, F.letter_object ");
            _query.Append("FROM forms(NOLOCK) F left join user_mstr(NOLOCK) UM on F.created_by = UM.user_id left join user_mstr(NOLOCK) UM1 on F.modified_by = UM1.user_id ");
            _query.Append("WHERE F.form_id in (" + _letterIDParams + ") AND F.practice_id = @PracticeID ");
            _query.Append("ORDER BY F.name, F.description");

            
            try
            {             
                using (SmartDataReader _dataReader = new SmartDataReader(_query.ToString(), dbConnection, _Params.ToArray()))
                {
                    while (_dataReader.Read())
                    {
                        var _letter = new Letter();
                        string _letter_object = !_dataReader["letter_object"].IsNull ? _dataReader["letter_object"].GetValue().ToString() : "";
                        if (!string.IsNullOrEmpty(_letter_object))
                        {
                            _letter = Serializer.DeSerializeObject(_letter_object);
                            _letter.LastName = !_dataReader["c_last_name"].IsNull ? _dataReader["c_last_name"].GetValue().ToString() : "";
                            _letter.FirstName = !_dataReader["c_first_name"].IsNull ? _dataReader["c_first_name"].GetValue().ToString() : "";
                            _letter.ModifiedLastName = !_dataReader["m_last_name"].IsNull ? _dataReader["m_last_name"].GetValue().ToString() : "";
                            _letter.ModifiedFirstName = !_dataReader["m_first_name"].IsNull ? _dataReader["m_first_name"].GetValue().ToString() : "";
                            _letter.Version = !_dataReader["version"].IsNull ? _dataReader["version"].GetValue().ToString() : "";

                            //Reconcile the Field Numbers if letter body contains any aliases.                                    
                            //Current naming standard prohibits having Aliases AND embedding Field tags.                            
                            ReconcileAliasFieldNumbers(ref _letter);

                            _letters.Add(_letter);
                        }
                    }
                }
            }
            catch (Exception e)
            {
                Helper.MISC.MMErrorMsg(e, "", "");
            }
            finally
            {
                // Disposing in finally releases the connection even when the reader or
                // reconciliation throws.
                dbConnection.Dispose();
                dbConnection = null;
            }
            return _letters;
        }

        /// <summary>
        /// Accepts an optional surrounding pair of parentheses and single-quoted items. For
        /// example, " ('12', '34',) " trims and unwraps to "'12', '34',", splits into "'12'", "
        /// '34'" and "", and strips spaces and quotes to "12" and "34". The empty item is dropped.
        /// A null argument throws, but GetByLetterIDs rejects null and empty input first.
        /// </summary>
        private static List<string> SplitLetterIDs(string letterIDs)
        {
            string _list = letterIDs.Trim();
            if (_list.StartsWith("(") && _list.EndsWith(")"))
            {
                _list = _list.Substring(1, _list.Length - 2);
            }
            return _list.Split(',').Select(x => x.Trim().Trim('\'').Trim()).Where(x => x.Length > 0).ToList();
        }

        /// <summary>
        /// Overwrites the editable columns and the serialized object of one existing letter. The
        /// row is matched on practice, form ID and letter type. Returns true only when at least one
        /// row changed, and false on no match or on any database error.
        /// </summary>
        public bool UpdateLetter(ref Letter letter)
        {
            if (letter == null)
            {
                throw new ArgumentNullException("letter", "The letter cannot be null.");
            }

            var _updateSuccessful = false;

            List<SmartParam> _Params = new List<SmartParam>();
            _Params.Add(new SmartParam("@PracticeID", letter.PracticeID, ParameterDirection.Input));
            _Params.Add(new SmartParam("@FormID", letter.FormID, ParameterDirection.Input));
            _Params.Add(new SmartParam("@LetterType", letter.Letter_Type, ParameterDirection.Input));
            _Params.Add(new SmartParam("@Class", letter.Class, ParameterDirection.Input));
            _Params.Add(new SmartParam("@Name", letter.Name, ParameterDirection.Input));
            _Params.Add(new SmartParam("@Description", letter.Description, ParameterDirection.Input));
            _Params.Add(new SmartParam("@Template", letter.Template, ParameterDirection.Input));
            _Params.Add(new SmartParam("@DeleteIndicator", letter.DeleteIndicator, ParameterDirection.Input));
            _Params.Add(new SmartParam("@ModifiedBy", Helper.MISC.User, ParameterDirection.Input));
            _Params.Add(new SmartParam("@ReposTypeDefault", letter.ReposTypeDefault, ParameterDirection.Input));
            _Params.Add(new SmartParam("@RTFData", letter.LetterBody, ParameterDirection.Input));
            // The modifier and date are stamped on the letter before serializing, so the stored
            // letter_object carries them; because the letter is passed by ref, the caller sees
            // them too.
            letter.ModifiedBy = Helper.MISC.User;
            letter.ModifiedDate = DateTime.Now.ToString();
            _Params.Add(new SmartParam("@LetterObject", Serializer.SerializeObject(letter), ParameterDirection.Input));

           

            StringBuilder _query = new StringBuilder();
            _query.Append("UPDATE Forms SET ");
            _query.Append("name=@Name, description=@Description, letter_template=@Template, delete_ind=@DeleteIndicator, modify_timestamp=GETDATE(), modified_by=@ModifiedBy, ");
            _query.Append("letter_object=@LetterObject,repos_type_default=@ReposTypeDefault, rtfdata = @RTFData ");
            // Letter_Type is part of the match, so changing a letter's type on the object and
            // calling this finds no row and returns false.
            _query.Append("WHERE practice_id=@PracticeID and form_id=@FormID and letter_type=@LetterType");

            DatabaseClient dbConnection = new DatabaseClient(InstanceMgr.ProcessInstance);


            try {
                var records = dbConnection.ExecuteNonQuery(_query.ToString(), _Params.ToArray());

                // A zero count means no row matched the key; it is reported as failure, not as an
                // error.
                if (records < 1)
                {
                    _updateSuccessful = false;
                }
                else
                {
                    _updateSuccessful = true;
                }
            }
            catch (Exception e)
            {
                Helper.MISC.MMErrorMsg(e, "","");
            }
            finally
            {
                dbConnection.Dispose();
                dbConnection = null;
            }

            return _updateSuccessful;
        }

        /// <summary>
        /// Inserts a new forms row after making the name unique. Creator and modifier fields are
        /// stamped from Helper.MISC.User, and names come from Helper.UserDetail when it has
        /// entries. Returns false without touching the database if naming ends with no name, for
        /// example when the user cancels a prompt. letter.Name must not be null, because
        /// RenameLetterName lowercases it before any check.
        /// </summary>
        public bool CreateLetter(ref Letter letter, CreateLetterMode cMode = CreateLetterMode.New)
        {
            if (letter == null)
            {
                throw new ArgumentNullException("letter", "The letter cannot be null.");
            }

            bool _createSuccessful = false;

            letter.CreatedBy = Helper.MISC.User;
            letter.CreatedDate = DateTime.Now.ToString();
            letter.ModifiedBy = Helper.MISC.User;
            letter.ModifiedDate = DateTime.Now.ToString();
            // The FirstName and LastName keys are read only when UserDetail has entries, so an
            // empty set leaves the letter's name fields as they were.
            if (Helper.UserDetail.Count() > 0)
            {
                letter.FirstName = Helper.UserDetail["FirstName"] == null ? "" : Helper.UserDetail["FirstName"].ToString();
                letter.LastName = Helper.UserDetail["LastName"] == null ? "" : Helper.UserDetail["LastName"].ToString();

                letter.ModifiedFirstName = Helper.UserDetail["FirstName"] == null ? "" : Helper.UserDetail["FirstName"].ToString();
                letter.ModifiedLastName = Helper.UserDetail["LastName"] == null ? "" : Helper.UserDetail["LastName"].ToString();
            }

            // Renaming must run before the name check so that the numbered name, not the raw one,
            // is what gets checked for length and duplicates.
            RenameLetterName(ref letter);
            // cMode only chooses the prompt rule applied to the already-renamed name. An empty
            // name, left there when a duplicate prompt is cancelled, makes this return false.
            if (!LetterNameProvided(cMode, ref letter))
            {
                //Must have a name at this point to continue.
                return false;
            }

            List<SmartParam> _Params = new List<SmartParam>();
            _Params.Add(new SmartParam("@PracticeID", letter.PracticeID, ParameterDirection.Input));
            _Params.Add(new SmartParam("@FormID", letter.FormID, ParameterDirection.Input));
            _Params.Add(new SmartParam("@Letter_Type", letter.Letter_Type, ParameterDirection.Input));
            _Params.Add(new SmartParam("@CreatedBy", letter.CreatedBy, ParameterDirection.Input));
            _Params.Add(new SmartParam("@ModifiedBy", letter.ModifiedBy, ParameterDirection.Input));
            _Params.Add(new SmartParam("@Class", letter.Class, ParameterDirection.Input));
            _Params.Add(new SmartParam("@Version", letter.LetterModelVersion, ParameterDirection.Input));
            _Params.Add(new SmartParam("@Name", letter.Name, ParameterDirection.Input));
            _Params.Add(new SmartParam("@Description", letter.Description, ParameterDirection.Input));
            _Params.Add(new SmartParam("@Template", letter.Template, ParameterDirection.Input));
            _Params.Add(new SmartParam("@DeleteIndicator", letter.DeleteIndicator, ParameterDirection.Input));
            // Serialized last, after stamping and renaming, so the stored object matches the Name
            // column written beside it.
            _Params.Add(new SmartParam("@LetterObject", Serializer.SerializeObject(letter), ParameterDirection.Input));

            StringBuilder _query = new StringBuilder();
            _query.Append("INSERT INTO Forms ");
            _query.Append("(practice_id, form_id, letter_type, created_by, create_timestamp, modified_by, modify_timestamp,  Class, Version, Name, Description, letter_template, delete_ind, letter_object) ");
            _query.Append("VALUES ");
            _query.Append("(@PracticeID, @FormID, @Letter_Type, @CreatedBy, GETDATE(), @ModifiedBy, GETDATE(), @Class, @Version, @Name, @Description, @Template, @DeleteIndicator, @LetterObject) ");



            DatabaseClient dbConnection = new DatabaseClient(InstanceMgr.ProcessInstance);

            try
            {

                var records = dbConnection.ExecuteNonQuery(_query.ToString(), _Params.ToArray());

                if (records < 1)
                {
                    _createSuccessful = false;
                }
                else
                {
                    _createSuccessful = true;
                }
                
            }
            catch (Exception e)
            {
                Helper.MISC.MMErrorMsg(e, "", "");
            }
            finally
            {
                dbConnection.Dispose();
                dbConnection = null;
                // Clearing the cache forces the next naming pass to reread names from the
                // database, which now include the letter just inserted.
                CurrentLetterSet = null;
            }

            return _createSuccessful;
        }

        /// <summary>
        /// Removes the row outright by form ID and practice; letter type is not part of the match,
        /// unlike the update methods. Returns true only when a row was deleted.
        /// </summary>
        public bool DeleteLetter(ref Letter letter)
        {
            if (letter == null)
            {
                throw new ArgumentNullException("letter", "The letter cannot be null.");
            }

            var _deleteSuccessful = false;

            List<SmartParam> _Params = new List<SmartParam>();
            _Params.Add(new SmartParam("@PracticeID", letter.PracticeID, ParameterDirection.Input));
            _Params.Add(new SmartParam("@FormID", letter.FormID, ParameterDirection.Input));
            

            StringBuilder _query = new StringBuilder();
            // This is a physical delete; SetLetterHide is the method that only flags a letter
            // through delete_ind.
            _query.Append("DELETE forms WHERE form_id=@FormID AND practice_id=@PracticeID");

            DatabaseClient dbConnection = new DatabaseClient(InstanceMgr.ProcessInstance);

            try {
                var records = dbConnection.ExecuteNonQuery(_query.ToString(), _Params.ToArray());

                if (records < 1)
                {
                    _deleteSuccessful = false;
                }
                else
                {
                    _deleteSuccessful = true;
                }
            }
            catch (Exception e)
            {
                Helper.MISC.MMErrorMsg(e, "", "");
            }
            finally
            {
                dbConnection.Dispose();
                dbConnection = null;
            }

            return _deleteSuccessful;
        }

        /// <summary>
        /// Writes the caller's DeleteIndicator and a fresh serialized object for one letter, so
        /// hiding or showing a letter is decided by the value the caller set before calling. The
        /// result reports whether a row matched practice, form ID and type.
        /// </summary>
        public bool SetLetterHide(ref Letter letter)
        {
            if (letter == null)
            {
                throw new ArgumentNullException("letter", "The letter cannot be null.");
            }

            var _deleteSuccessful = false;

            List<SmartParam> _Params = new List<SmartParam>();
            _Params.Add(new SmartParam("@PracticeID", letter.PracticeID, ParameterDirection.Input));
            _Params.Add(new SmartParam("@FormID", letter.FormID, ParameterDirection.Input));
            _Params.Add(new SmartParam("@Letter_Type", letter.Letter_Type, ParameterDirection.Input));
            // The value is written as given; GetAll treats only 'N' or NULL as visible, so any
            // other value hides the letter from that list.
            _Params.Add(new SmartParam("@DeleteIndicator", letter.DeleteIndicator, ParameterDirection.Input));
            _Params.Add(new SmartParam("@ModifiedBy", Helper.MISC.User, ParameterDirection.Input));
            _Params.Add(new SmartParam("@LetterObject", Serializer.SerializeObject(letter), ParameterDirection.Input));
            

            StringBuilder _query = new StringBuilder();
            _query.Append("UPDATE Forms SET ");
            _query.Append("letter_object=@LetterObject, delete_ind=@DeleteIndicator, modify_timestamp=GETDATE(), modified_by=@ModifiedBy ");
            _query.Append("WHERE practice_id=@PracticeID and form_id=@FormID and letter_type=@Letter_Type");

            DatabaseClient dbConnection = new DatabaseClient(InstanceMgr.ProcessInstance);

            try {
                var records = dbConnection.ExecuteNonQuery(_query.ToString(), _Params.ToArray());

                if (records < 1)
                {
                    _deleteSuccessful = false;
                }
                else
                {
                    _deleteSuccessful = true;
                }
            }
            catch (Exception e)
            {
                Helper.MISC.MMErrorMsg(e, "", "");
            }
            finally
            {
                dbConnection.Dispose();
                dbConnection = null;
            }

            return _deleteSuccessful;
        }

        /// <summary>
        /// Asks the stored procedure ng_check_letter_in_use whether the letter is referenced
        /// elsewhere and returns its boolean output. Any error leaves the result false, which reads
        /// the same as "not in use".
        /// </summary>
        public bool CheckForLetterUse(ref Letter letter)
        {
            DatabaseClient _Connection = null;
            bool _letterInUse = false;

            try
            {
                List<SmartParam> _InParams = new List<SmartParam>();

                _InParams.Add(new SmartParam("pi_letter_id", letter.FormID, ParameterDirection.Input));
                _InParams.Add(new SmartParam("pi_practice_id", letter.PracticeID, ParameterDirection.Input));

                // Output parameter; its Value is read only after the procedure has run.
                var _outParam = new SmartParam("pi_letter_use", DBCommand.DbDataTypes.Boolean, ParameterDirection.Output);
                _InParams.Add(_outParam);

                _Connection = new DatabaseClient(InstanceMgr.ProcessInstance);
                _Connection.ExecuteStoredProcedure("ng_check_letter_in_use", _InParams.ToArray());

                // Convert.ToBoolean on a string accepts only "True" or "False" text in any case.
                // Any other text raises FormatException, which the catch handles, leaving false.
                _letterInUse = Convert.ToBoolean(_outParam.Value.ToString());


            }
            catch (Exception e)
            {
                Helper.MISC.MMErrorMsg(e, "", "");

            }
            finally
            {
                _Connection.Dispose();
                _Connection = null;
            }

            return _letterInUse;
        }

        //GALRANO_40358: Set created by/modified by user name
        public Dictionary<String, String> GetUserDetails()
        {
            // Returns FirstName and LastName for Helper.MISC.User from the first matching
            // user_mstr row, skipping rows flagged 'Y' as deleted. The dictionary is empty when no
            // row matches or the query fails, so callers must check Count before using the keys.
            StringBuilder _query = new StringBuilder();
            List<SmartParam> _Params = new List<SmartParam>();
            _Params.Add(new SmartParam("@UserID", Helper.MISC.User, ParameterDirection.Input));
            _query.Append("Select first_name, last_name from user_mstr where user_id=@UserID and delete_ind <> 'Y' ");
            // Outside silent mode the lookup is also limited to the current enterprise and
            // practice; in silent mode any row for that user ID can match.
            if (!Helper.MISC.SilentMode)//Client Mode
            {
                _Params.Add(new SmartParam("@EnterPriseID", Helper.MISC.EnterpriseID, ParameterDirection.Input));
                _Params.Add(new SmartParam("@PracticeID", Helper.MISC.PracticeID, ParameterDirection.Input));
                _query.Append("and enterprise_id=@EnterPriseID and Practice_id = @PracticeID");
            }

            DatabaseClient _dbConnection = new DatabaseClient(InstanceMgr.ProcessInstance);

            Dictionary<String, String> _userDetails = new Dictionary<string, string>();

            try
            {
                using (SmartDataReader _dataReader = new SmartDataReader(_query.ToString(), _dbConnection, _Params.ToArray()))
                {
                    while (_dataReader.Read())
                    {
                        _userDetails.Add("FirstName", !_dataReader["first_name"].IsNull ? _dataReader["first_name"].GetValue().ToString() : String.Empty);
                        _userDetails.Add("LastName", !_dataReader["last_name"].IsNull ? _dataReader["last_name"].GetValue().ToString() : String.Empty);
                        // Only the first row is used; reading a second one would make Add throw on
                        // the duplicate keys.
                        break;
                    }
                }
            }
            catch (Exception e)
            {
                Helper.MISC.MMErrorMsg(e, "", "");
            }
            finally
            {
                _dbConnection.Dispose();
                _dbConnection = null;
                _Params.Clear();
            }

            return _userDetails;
        }

        
        /// <summary>
        /// Loads repository field descriptions for the given field numbers, joining each field to
        /// its group and parent group. fieldIds must not be null. IDs with no matching field simply
        /// produce no entry, so the result can be shorter than the input.
        /// </summary>
        public List<DataRepositoryModel> GetDataRepositoryModelById(List<String> fieldIds)
        {
            StringBuilder _query = new StringBuilder();
            List<DataRepositoryModel> _dataRepository = new List<DataRepositoryModel>();
            List<SmartParam> _Params = new List<SmartParam>();
            DatabaseClient _dbConnection = new DatabaseClient(InstanceMgr.ProcessInstance);

            // One parameter per ID, named by position: ["101","205"] gives "@FieldID0,@FieldID1".
            string Formatliststring = String.Join(",", fieldIds.Select((x, i) => "@FieldID" + i.ToString()));
            for (int i = 0; i < fieldIds.Count; i++)
            {
                _Params.Add(new SmartParam("@FieldID" + i.ToString(), fieldIds[i], ParameterDirection.Input));
            }

            // An empty ID list would leave "IN ()", which is invalid SQL, so a literal value is
            // used to keep the clause well formed.
            if (fieldIds.Count == 0)
            {
                Formatliststring = "'0'";
            }

            _query.Append("SELECT rf.field_number, rfg.group_name, rf.display_name, ISNULL(rf.app_class_value,'') as app_class_value, rpfg.group_name as group_parent, rf.column_alias as ColumnToken, rf.header_default_value as HeaderDefaultValue, rf.header_field_tag as HeaderFieldTag ");
            _query.Append("FROM repos_field rf, repos_field_group rfg, repos_parent_field_group rpfg ");
            _query.Append("WHERE rf.group_number = rfg.group_number AND rfg.parent_group_number = rpfg.group_number ");
            _query.Append("AND rf.field_number IN (");
            _query.Append(Formatliststring);
            _query.Append(")");
            
            try
            {
                using (SmartDataReader _dataReader = new SmartDataReader(_query.ToString(), _dbConnection, _Params.ToArray()))
                {
                    while (_dataReader.Read())
                    {
                        DataRepositoryModel dataRepository = new DataRepositoryModel();

                        string _parentGroupName = string.Empty;

                        if (!_dataReader["group_name"].IsNull)
                        {
                            _parentGroupName = _dataReader["group_name"].GetValue().ToString();
                            // Group names are cut at the first '(' and trimmed, so "Vitals
                            // (Current)" becomes "Vitals"; a name with no '(' is kept whole.
                            if (_parentGroupName.IndexOf('(') != -1)
                            {
                                _parentGroupName = _parentGroupName.Remove(_parentGroupName.IndexOf('(')).Trim();
                            }
                        }

                        dataRepository.FieldNumber = !_dataReader["field_number"].IsNull ? _dataReader["field_number"].GetValue().ToString() : "";
                        dataRepository.GroupName = _parentGroupName;
                        dataRepository.DisplayName = !_dataReader["display_name"].IsNull ? _dataReader["display_name"].GetValue().ToString() : "";
                        dataRepository.AppClassValue = !_dataReader["app_class_value"].IsNull ? _dataReader["app_class_value"].GetValue().ToString() : "";
                        dataRepository.GroupParent = !_dataReader["group_parent"].IsNull ? _dataReader["group_parent"].GetValue().ToString() : "";
                        // The alias is lowercased and stripped of spaces, the same normal form
                        // ReconcileAliasFieldNumbers compares tokens in, so "Patient Name" becomes
                        // "patientname".
                        dataRepository.ColumnToken = !_dataReader["ColumnToken"].IsNull ? _dataReader["ColumnToken"].GetValue().ToString().ToLower().Replace(" ", "") : "";
                       
                        dataRepository.HeaderDefaultValue = !_dataReader["HeaderDefaultValue"].IsNull ? _dataReader["HeaderDefaultValue"].GetValue().ToString() : "";                      
                        dataRepository.HeaderFieldTag = !_dataReader["HeaderFieldTag"].IsNull ? _dataReader["HeaderFieldTag"].GetValue().ToString() : "";


                        _dataRepository.Add(dataRepository);
                    }
                }
            }
            catch (Exception e)
            {
                Helper.MISC.MMErrorMsg(e, "", "");
            }
            finally
            {
                _dbConnection.Dispose();
                _dbConnection = null;
            }
            return _dataRepository;
        }

        /// <summary>
        /// Appends a number to letter.Name so it differs from existing letters of the same type,
        /// and prompts if the result still collides. Example for a new letter "Referral" with
        /// stored names "referral", "referral 2" and "referral x": the suffixes parse to 0, 2 and
        /// 0, the maximum is 2, and the name becomes "Referral 3". With no matching names the
        /// result is "Referral 1", so a new letter always gets a number.
        /// </summary>
        private void RenameLetterName(ref Letter letter)
        {
            int _nameCount = 0;
            int _holdCount = 0;
            string tmpVal = string.Empty;

            string holdLetterName = letter.Name.ToLower().Trim();

            bool bCopyOf = holdLetterName.StartsWith("copy of");

            List<int> resultsOfCopies = new List<int>();          
            // This call also fills CurrentLetterSet, which the duplicate check at the end of this
            // method relies on.
            List<string> currentLetterSet = GetCurrentLetterNamesSameType(ref letter);

            //Filter List that does not contain Letter Name.
            currentLetterSet = currentLetterSet.Where(x => x.StartsWith(holdLetterName)).ToList();            

            // The trailing space means that only text after "name " counts as a suffix. A stored
            // name equal to the base has nothing removed, fails to parse, and counts as 0.
            holdLetterName += " ";

            foreach (string letterName in currentLetterSet)
            {
                if (letterName.Length > 0)
                {
                    // For a stored name such as "referral 12" this leaves "12"; any non-numeric
                    // remainder parses as 0.
                    tmpVal = letterName.Replace(holdLetterName, "").Trim();
                    _holdCount = int.TryParse(tmpVal, out _holdCount) ? _holdCount : 0;
                    if (bCopyOf)
                    {
                        // For "Copy of" names every match counts one higher. Example: "Copy of
                        // Referral" with the stored name "copy of referral" gives 0 + 1 = 1, so
                        // the new name is "Copy of Referral 1". With no stored match the maximum
                        // stays 0 and the name is left unchanged.
                        _holdCount++;
                    }
                    resultsOfCopies.Add(_holdCount);
                }
            }

            if (resultsOfCopies.Count > 0)
            {
                _nameCount = resultsOfCopies.Max();
            }

            if (bCopyOf)
            {
                if (_nameCount > 0)
                {
                    letter.Name = letter.Name.Trim() + " " + _nameCount.ToString();
                }
            }
            else
            {
                // Pre-increment makes the first number 1 when nothing matched, and max + 1
                // otherwise.
                letter.Name = letter.Name.Trim() + " " + (++_nameCount).ToString();
            }

            //Final check to determine if we have dupe after 
            tmpVal = letter.Name.ToLower();
            // The cache holds trimmed, lowercased names, so the comparison is case-insensitive. If
            // the user cancels the duplicate prompt, the name is emptied so CreateLetter stops.
            if (CurrentLetterSet.ToList().Where(_l => _l.ToLower() == tmpVal).ToList().Count() > 0)
            {
                if (!LetterNameProvided(CreateLetterMode.Duplicate, ref letter))
                {
                    letter.Name = string.Empty;
                }
            }
        }

        /// <summary>
        /// Returns the trimmed, lowercased names of all letters with this letter's type in the
        /// current practice, including hidden ones, and stores the same list in CurrentLetterSet.
        /// On a query error the list is whatever was read so far, possibly empty.
        /// </summary>
        private List<string> GetCurrentLetterNamesSameType(ref Letter letter)
        {
            List<string> currentList = new List<string>();

            StringBuilder _query = new StringBuilder();
            List<SmartParam> _Params = new List<SmartParam>();
            _Params.Add(new SmartParam("@LetterType", letter.Letter_Type, ParameterDirection.Input));
            _Params.Add(new SmartParam("@PracticeID", Helper.MISC.PracticeID, ParameterDirection.Input));
            _query.Append("Select name from forms where letter_type=@LetterType and practice_id=@PracticeID");

            DatabaseClient _dbConnection = new DatabaseClient(InstanceMgr.ProcessInstance);

            try
            {
                using (SmartDataReader _dataReader = new SmartDataReader(_query.ToString(), _dbConnection, _Params.ToArray()))
                {
                    while (_dataReader.Read())
                    {
                        // A NULL name is stored as an empty string, which RenameLetterName skips
                        // because of its length check.
                        currentList.Add(!_dataReader["name"].IsNull ? _dataReader["name"].GetValue().ToString().Trim().ToLower() : "");
                    }
                }
            }
            catch (Exception e)
            {
                Helper.MISC.MMErrorMsg(e, "", "");
            }
            finally
            {
                _dbConnection.Dispose();
                _dbConnection = null;
            }

            // Caching here means later duplicate checks reuse this snapshot until CreateLetter
            // clears it.
            CurrentLetterSet = currentList;

            return currentList;
        }

        /// <summary>
        /// Fills in missing field numbers in the letter's alias table by matching tokens to
        /// repository column aliases, then saves the updated serialized object back to forms. This
        /// runs for each letter read, so a plain read can also write. Nothing happens when every
        /// alias already has a field number.
        /// </summary>
        private void ReconcileAliasFieldNumbers(ref Letter letter)
        {
            string _fieldNumber = "";
            List<AliasToken> _holdingList = new List<AliasToken>();
            string _alias;

            // Tokens are compared lowercased and without spaces on both sides, here and in the SQL
            // REPLACE, so "Patient Name" and "patientname" count as the same token.
            List<string> _AliasesWithNullFieldnumber = letter.AliasTokenTable.Where(w => string.IsNullOrEmpty(w.FieldNumber)).Select(x => x.Token.ToLower()).ToList();
            if (_AliasesWithNullFieldnumber.Count > 0)
            {
                //Remove any spaces.  Although these shouldn't be there since they were pulled from/will be inserted into repository...
                _AliasesWithNullFieldnumber = _AliasesWithNullFieldnumber.Select(x => x.Replace(" ", "")).ToList();

                // Each token becomes its own parameter, so letter content never enters the SQL
                // text directly.
                string _tokens = string.Join(",", _AliasesWithNullFieldnumber.Select((x, i) => "@Token" + i.ToString()));

                List<SmartParam> _Params = new List<SmartParam>();
                for (int i = 0; i < _AliasesWithNullFieldnumber.Count; i++)
                {
                    _Params.Add(new SmartParam("@Token" + i.ToString(), _AliasesWithNullFieldnumber[i], ParameterDirection.Input));
                }
                DatabaseClient _dbConnection = new DatabaseClient(InstanceMgr.ProcessInstance);
                try
                {
                    using (SmartDataReader _dataReader = new SmartDataReader("select field_number,column_alias from repos_field where REPLACE(column_alias,' ','') in (" + _tokens + ")", _dbConnection, _Params.ToArray()))
                    {
                        while (_dataReader.Read())
                        {
                            _fieldNumber = !_dataReader["field_number"].IsNull ? _dataReader["field_number"].GetValue().ToString() : "";
                            _alias       = !_dataReader["column_alias"].IsNull ? _dataReader["column_alias"].GetValue().ToString().Replace(" ", "").ToLower() : "";
                            // One repository row can fill several alias entries that share the
                            // same normalized token, each kept with its own Alias and Source.
                            var result   = letter.AliasTokenTable.Where(w => w.Token.Replace(" ", "").ToLower() == _alias).ToList();
                            foreach (AliasToken at in result)
                            {
                                _holdingList.Add(new AliasToken(_fieldNumber, at.Alias, at.Token.Replace(" ", "").ToLower(), at.Source));
                            }
                        }
                    }

                    // How duplicates are recognised here depends on AliasToken's own equality,
                    // which decides whether repeated entries collapse.
                    _holdingList = _holdingList.Distinct().ToList<AliasToken>();

                    // Every entry whose token was in the lookup set is removed, including entries
                    // with the same token that already had a field number. Only matched rows are
                    // added back, so tokens with no repository match disappear from the table.
                    letter.AliasTokenTable.RemoveAll(w => _AliasesWithNullFieldnumber.Contains(w.Token.Replace(" ", "").ToLower()));
                    letter.AliasTokenTable.AddRange(_holdingList);
                    letter.AliasTokenTable.TrimExcess();

                    //update the db for the the letter_object's AliasTokenTable
                    List<SmartParam> _Params2 = new List<SmartParam>();
                    _Params2.Add(new SmartParam("@PracticeID", letter.PracticeID, ParameterDirection.Input));
                    _Params2.Add(new SmartParam("@FormID", letter.FormID, ParameterDirection.Input));
                    _Params2.Add(new SmartParam("@LetterType", letter.Letter_Type, ParameterDirection.Input));
                    // The object is serialized after the table is rebuilt, so the stored letter
                    // carries the filled-in field numbers and the next read finds nothing to
                    // reconcile.
                    _Params2.Add(new SmartParam("@LetterObject", Serializer.SerializeObject(letter), ParameterDirection.Input));
                    StringBuilder _query = new StringBuilder();
                    _query.Append("UPDATE Forms SET letter_object=@LetterObject ");
                    _query.Append("WHERE practice_id=@PracticeID and form_id=@FormID and letter_type=@LetterType");
                    try
                    {
                        _dbConnection.ExecuteNonQuery(_query.ToString(), _Params2.ToArray());
                    }
                    catch (Exception) { } //Don't ferk with this execption because it'll be used in the GetAll and GetByLetterType methods.
                }
                catch (Exception e)
                {
                    Helper.MISC.MMErrorMsg(e, "", "");
                }
                finally
                {
                    _dbConnection.Dispose();
                    _dbConnection = null;
                }
            }
        }

        /// <summary>
        /// Read and written by the naming methods here; null means no names are cached yet.
        /// </summary>
        internal List<string> CurrentLetterSet
        {
            get { return _currentLetterSet; }
            set { _currentLetterSet = value; }
        }

        /// <summary>
        /// Decides whether the letter has a usable name, prompting when needed, and may change
        /// letter.Name. An empty trimmed name returns false at once with no prompt. New and Copy
        /// prompt only when the name exceeds 40 characters. Duplicate always prompts. A cancelled
        /// prompt empties the name and returns false.
        /// </summary>
        internal bool LetterNameProvided(Utilities.CreateLetterMode cMode, ref Letter letter)
        {
            bool _returnValue = true;
            bool _promptUserForName = false;
            string _promptTitle = string.Empty;
            string _promptText = string.Empty;
            int _maxLength = 40;
            string inputText = letter.Name.Trim();

            // Empty or all-space names are never accepted here.
            if (inputText.Length <= 0)
            {
                _returnValue = false;
            }
            else
            {
                switch (cMode)
                {
                    case CreateLetterMode.New:
                        if (inputText.Length > _maxLength)
                        {
                            _promptUserForName = true;
                            _promptTitle = "Letter: Create New Letter";
                            _promptText = "Please provide name for the new letter.";
                        }
                        break;
                    case CreateLetterMode.Copy:
                        if (inputText.Length > _maxLength)
                        {
                            _promptUserForName = true;
                            _promptTitle = "Letter: Maximum input length";
                            _promptText = "The copy process creates a letter name which has reached maximum length (" + _maxLength.ToString() + " char), please rename.";
                            // The prompt starts with the first 40 characters, so for a
                            // 45-character copy name the user edits the cut-down text.
                            inputText = inputText.Substring(0, _maxLength);
                        }
                        break;
                    case CreateLetterMode.Duplicate:
                        // Duplicate mode prompts even when the name length is fine, because the
                        // caller already found a clash.
                        _promptUserForName = true;
                        _promptTitle = "Letter: Name in use";
                        _promptText = "This Letter name is already in use, please select another name.";
                        break;
                    default:
                        break;
                }
                if (_promptUserForName)
                {
                    if (NGInputBox(_promptTitle, _promptText, ref inputText, 40) == System.Windows.Forms.DialogResult.OK)
                    {
                        letter.Name = inputText;
                        var letterDuplicates = false;
                        // The cache can be null here after CreateLetter cleared it, so the names
                        // are fetched again before comparing.
                        if (CurrentLetterSet == null)
                        {
                            CurrentLetterSet = GetCurrentLetterNamesSameType(ref letter);
                        }

                        letterDuplicates = CurrentLetterSet.ToList().Where(_l => _l.ToLower() == inputText.ToLower()).ToList().Count() > 0;
                        if (letterDuplicates)
                        {
                            // A new name that also clashes re-enters this method in Duplicate
                            // mode, so the user is asked again until a unique name is entered or
                            // Cancel is pressed.
                            _returnValue = LetterNameProvided(CreateLetterMode.Duplicate, ref letter);
                        }
                        else
                        {
                            _returnValue = true;

                        }
                    }
                    else
                    {
                        //Cancel pressed - no valid name provided - must cancel create/copy of letter.
                        letter.Name = string.Empty;
                        _returnValue = false;
                    }
                }
                else
                {
                    _returnValue = true;
                }
            }
            return _returnValue;
        }

        /// <summary>
        /// Shows a modal WinForms dialog with one text box and returns which button closed it. The
        /// text box content is written to value whatever the result, so callers act on value only
        /// when OK comes back. The text is capped at maxLength characters, and OK cannot close the
        /// dialog while the box is blank or only spaces.
        /// </summary>
        internal static System.Windows.Forms.DialogResult NGInputBox(string title, string promptText, ref string value, int maxLength = 40)
        {
            System.Windows.Forms.Form form = new System.Windows.Forms.Form();
            System.Windows.Forms.Label label = new System.Windows.Forms.Label();
            System.Windows.Forms.Label lblAst = new System.Windows.Forms.Label();
            System.Windows.Forms.TextBox textBox = new System.Windows.Forms.TextBox();
            System.Windows.Forms.Button buttonOk = new System.Windows.Forms.Button();
            System.Windows.Forms.Button buttonCancel = new System.Windows.Forms.Button();

            // Shared by the button handlers and the FormClosing handler; false makes FormClosing
            // cancel the close that OK's DialogResult would trigger.
            bool isOkToClose = true;
            form.Text = title;
            label.Text = promptText + "\nClick OK to continue or Cancel to exit the process...";
            textBox.Text = value;
            lblAst.Text = "*";
            buttonOk.Text = "OK";
            buttonCancel.Text = "Cancel";
            buttonOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            // Validates the text before the form closes; a blank entry marks the box with the
            // asterisk and a tinted background and plays a sound.
            buttonOk.Click += (sender, eventArgs) =>
            {
                if (textBox.Text.Trim().Length > 0)
                {
                    isOkToClose = true;
                    lblAst.Visible = false;
                    textBox.BackColor = System.Drawing.Color.White;
                }
                else
                {
                    isOkToClose = false;
                    lblAst.Visible = true;
                    textBox.BackColor = System.Drawing.Color.MistyRose;
                    System.Media.SystemSounds.Asterisk.Play();
                }
            };

            // Cancel always resets the flag so that the cancel close is never blocked by an
            // earlier failed OK.
            buttonCancel.Click += (sender, eventArgs) =>
            {
                isOkToClose = true;
                lblAst.Visible = false;
                textBox.BackColor = System.Drawing.Color.White;
            };
            label.SetBounds(9, 15, 372, 13);
            lblAst.SetBounds(4, 48, 5, 5);
            textBox.SetBounds(12, 50, 372, 20);
            buttonOk.SetBounds(228, 80, 75, 23);
            buttonCancel.SetBounds(309, 80, 75, 23);
            // Typing past maxLength is blocked by the text box itself, which keeps prompted names
            // within the 40-character limit that LetterNameProvided checks.
            textBox.MaxLength = maxLength;
            textBox.BackColor = System.Drawing.Color.White;
            label.ForeColor = System.Drawing.Color.Blue;
            lblAst.ForeColor = System.Drawing.Color.Red;
            lblAst.Visible = false;
            lblAst.AutoSize = true;
            label.AutoSize = true;
            textBox.Anchor = textBox.Anchor | System.Windows.Forms.AnchorStyles.Right;
            buttonOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            buttonCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
            form.ClientSize = new System.Drawing.Size(396, 107);
            form.Controls.AddRange(new System.Windows.Forms.Control[] { label, textBox, lblAst, buttonOk, buttonCancel });

            // The label auto-sizes to the prompt text, so the width becomes the label's right edge
            // plus 10, with a minimum of 300.
            form.ClientSize = new System.Drawing.Size(Math.Max(300, label.Right + 10), form.ClientSize.Height);
            form.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            form.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            form.MinimizeBox = false;
            form.MaximizeBox = false;
            form.AcceptButton = buttonOk;
            form.CancelButton = buttonCancel;
            // Vetoing the close here keeps the dialog open after a blank OK, and focus returns to
            // the text box.
            form.FormClosing += (sender, e) =>
            {
                if (isOkToClose == false)
                {
                    e.Cancel = true;
                    textBox.Focus();
                }
            };

            System.Windows.Forms.DialogResult dialogResult = form.ShowDialog();
            // Read after ShowDialog returns, so it holds the final edited text, including when
            // Cancel was pressed.
            value = textBox.Text;
            return dialogResult;
        }
    } 
}
