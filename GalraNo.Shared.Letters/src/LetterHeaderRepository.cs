/*
 * Loads header fields that have a default-value code from the field repository tables and keeps
 * those allowed for a given letter type, in a fixed rank order. It also registers those fields as
 * "header" alias tokens on a letter. GetLetterHeaderDefaultsByType runs the query through
 * DatabaseClient and SmartDataReader, maps each row to a DataRepositoryModel, and then filters and
 * sorts the list in memory. SetHeaderDataAliasToken takes that list and adds any missing alias
 * tokens to the letter's AliasTokenTable.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;
using GalraNo.Data;
using GalraNo.Core;
using static GalraNo.Shared.Letters.Utilities;

namespace GalraNo.Shared.Letters
{
    public class LetterHeaderRepository
    {
        /// <summary>
        /// Errors are passed to Helper.MISC.MMErrorMsg instead of being thrown, so Helper.MISC must
        /// be set before this is called. If a failure happens partway through reading, the rows
        /// already read are returned without the letter-type filter.
        /// </summary>
        public List<DataRepositoryModel> GetLetterHeaderDefaultsByType(string letterType)
        {
            List<SmartParam> listSmartparam = new List<SmartParam>();
            // Binding an empty string here makes the WHERE clause drop rows whose
            // header_default_value is null or empty. Every remaining value has at least one
            // character, which the Remove(1) filter below relies on.
            listSmartparam.Add(new SmartParam("@HeaderValue", string.Empty, ParameterDirection.Input));
            StringBuilder strNameToken = new StringBuilder();

            strNameToken.Append("select rf.field_number,rfg.group_name,rf.display_name,ISNULL(rf.app_class_value,'') as app_class_value, rpfg.group_name as group_parent,rf.column_alias as ColumnToken,rf.header_default_value,rf.header_field_tag ");
            strNameToken.Append("from repos_field rf inner join repos_field_group rfg on rf.group_number = rfg.group_number ");
            strNameToken.Append("inner join repos_parent_field_group  rpfg on rpfg.group_number = rfg.parent_group_number ");
            strNameToken.Append("WHERE ISNULL(header_default_value,'') <> @HeaderValue ");
            strNameToken.Append("ORDER BY rf.header_default_value");

            List<DataRepositoryModel> listdatarepository = new List<DataRepositoryModel>();

            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    using (SmartDataReader reader = new SmartDataReader(strNameToken.ToString(), db, listSmartparam.ToArray()))
                    {
                        while (reader.Read())
                        {
                            DataRepositoryModel objModel = new DataRepositoryModel();
                            objModel.FieldNumber = reader["field_number"].IsNull ? string.Empty : reader["field_number"].GetValue().ToString();
                            objModel.GroupName = reader["group_name"].IsNull ? string.Empty : reader["group_name"].GetValue().ToString();
                            objModel.DisplayName = reader["display_name"].IsNull ? string.Empty : reader["display_name"].GetValue().ToString();
                            objModel.AppClassValue = reader["app_class_value"].IsNull ? string.Empty : reader["app_class_value"].GetValue().ToString();
                            objModel.GroupParent = reader["group_parent"].IsNull ? string.Empty : reader["group_parent"].GetValue().ToString();
                            // The token is lower-cased and all spaces are removed, so "Patient
                            // Name" becomes "patientname". SetHeaderDataAliasToken matches
                            // existing tokens against this normalized form.
                            objModel.ColumnToken = reader["ColumnToken"].IsNull ? string.Empty : reader["ColumnToken"].GetValue().ToString().ToLower().Replace(" ", "");
                            objModel.HeaderDefaultValue = reader["header_default_value"].IsNull ? string.Empty : reader["header_default_value"].GetValue().ToString();
                            objModel.HeaderFieldTag = reader["header_field_tag"].IsNull ? string.Empty : reader["header_field_tag"].GetValue().ToString();
                            // Ranks the field by the first listed letter found anywhere in the
                            // code, which is P, then G or V, then C, A, L. A value such as "C"
                            // gets rank 3. The later filter looks only at the first character, so
                            // a value containing P ranks 1 whatever letter it starts with.
                            if (objModel.HeaderDefaultValue.Contains('P'))
                                objModel.HeaderDefaultOrder = 1;
                            else if (objModel.HeaderDefaultValue.Contains('G') || objModel.HeaderDefaultValue.Contains('V'))
                                objModel.HeaderDefaultOrder = 2;
                            else if (objModel.HeaderDefaultValue.Contains('C'))
                                objModel.HeaderDefaultOrder = 3;
                            else if (objModel.HeaderDefaultValue.Contains('A'))
                                objModel.HeaderDefaultOrder = 4;
                            else if (objModel.HeaderDefaultValue.Contains('L'))
                                objModel.HeaderDefaultOrder = 5;

                            listdatarepository.Add(objModel);
                        }
                        // P is allowed for every letter type. A type that matches none of the
                        // branches, or an empty type, gets only P fields.
                        List<string> headerlist = new List<string>();
                        headerlist.Add("P");
                        // This is a substring test, so any type containing FTBDGT also gets G
                        // fields.
                        if (letterType.Contains("FTBDGT") || letterType == "FTDEMANDACCT")
                        {
                            headerlist.Add("G");
                        }
                        else if (letterType == "FTDEMANDVIST")
                        {
                            headerlist.Add("V");
                            headerlist.Add("C");
                        }
                        else if (letterType == "FTAPPTREMIND")
                        {
                            headerlist.Add("A");
                            headerlist.Add("C");
                            headerlist.Add("L");
                        }
                        else if (letterType == "FTRECALLLTR")
                        {
                            headerlist.Add("C");
                        }
                        // A field is kept when the first character of its code is in the allowed
                        // list. The kept fields are then sorted by the rank set above. For
                        // example, FTAPPTREMIND keeps P, A, C and L fields and orders them P, C,
                        // A, L.
                        listdatarepository = listdatarepository.Where(x => headerlist.Contains(x.HeaderDefaultValue.Remove(1))).OrderBy(x => x.HeaderDefaultOrder).ToList();
                    }
                }
                catch (Exception ex)
                {
                    Helper.MISC.MMErrorMsg(ex, string.Empty, string.Empty);
                }

            }
            return listdatarepository;
        }

        /// <summary>
        /// Each entry is trimmed and added only if no alias has the same trimmed display name and
        /// normalized token. Repeated entries in the input list are therefore added just once.
        /// </summary>
        public void SetHeaderDataAliasToken(List<DataRepositoryModel> listDataModel, ref Letter letter)
        {
            foreach (DataRepositoryModel modelData in listDataModel)
            {
                string HeaderName = modelData.DisplayName.Trim();
                var result =
                    from s in letter.AliasTokenTable
                    where (s.Alias == HeaderName && s.Token == modelData.ColumnToken)
                    select s;
                if (result.Count() <= 0)
                {
                    letter.AliasTokenTable.Add(new AliasToken(modelData.FieldNumber, HeaderName, modelData.ColumnToken, "header"));
                }
            }
        }

    }
}
