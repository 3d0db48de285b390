/*
 * Loads NgwebEvaluationXref rows for one evaluation through parameterised SELECTs. Each query runs
 * through LoadFromDatabase inside a using block that disposes the command. Both queries skip
 * deleted rows and read neither row_id nor timezone, so SetValue's ROW_ID and TIMEZONE cases are
 * not reached for these rows.
 */
using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD.JALNOTIA.Appointments
{
    [Serializable()]
    public class NgwebEvaluationXrefCollection : NGWebArrayList<NgwebEvaluationXref>
    {
        private const string SQL_SELECT_BY_ID = @"SELECT
                x.evaluation_id,  x.person_id, x.other_id, x.person_type, x.evaluation_person, x.dependent_applicant_ind, 
                x.requested_start_date,  x.requested_end_date, x.xml_data, x.needresolve_ind
                FROM ngweb_evaluation_xref  x
                WHERE x.evaluation_id = @evaluation_id
                AND x.delete_ind = 'N'";

        /// <summary>
        /// Narrows the evaluation's links to one evaluation_person value.
        /// </summary>
        private const string SQL_SELECT_BY_ID_AND_PERSON_TYPE = @"SELECT
                x.evaluation_id, x.person_id, x.other_id, x.person_type, x.evaluation_person, x.dependent_applicant_ind, 
                x.requested_start_date,  x.requested_end_date, x.xml_data, x.needresolve_ind
                FROM ngweb_evaluation_xref  x
                WHERE x.evaluation_id = @evaluation_id
                AND x.evaluation_person = @evaluation_person
                AND x.delete_ind = 'N'";

	    public NgwebEvaluationXrefCollection()
	    {
	    }

        public NgwebEvaluationXrefCollection(NgwebEvaluationXrefCollection src)
            :
            base(src)
        {
        }

        /// <summary>
        /// Loads every non-deleted link for the evaluation; an id with no rows leaves the list
        /// empty.
        /// </summary>
        public NgwebEvaluationXrefCollection(ClientDatabaseConnection cdb, string evaluationId)
        {
            List<SmartParam> cmdParams = new List<SmartParam>();
            cmdParams.Add(new SmartParam("@evaluation_id", evaluationId));
            using (DBCommand command = cdb.CreateDBCommand(SQL_SELECT_BY_ID, cmdParams.ToArray()))
            {
                this.LoadFromDatabase(cdb, command);
            }
        }

        public NgwebEvaluationXrefCollection(
            ClientDatabaseConnection cdb,
            string evaluationId,
            EvaluationPersonIndicators evaluationPersonInd
            )
        {
            List<SmartParam> cmdParams = new List<SmartParam>();
            cmdParams.Add(new SmartParam("@evaluation_id", evaluationId));
            // The enum goes to SmartParam directly, the same way SQLInsertValues binds this
            // column.
            cmdParams.Add(new SmartParam("@evaluation_person", evaluationPersonInd));
            using (DBCommand command = cdb.CreateDBCommand(SQL_SELECT_BY_ID_AND_PERSON_TYPE, cmdParams.ToArray()))
            {
                this.LoadFromDatabase(cdb, command);
            }

        }

    }
}
