/*
 * Stores report snapshots in the report_snapshots table and reads them back. SaveReport turns an
 * NGSnapshot into base64 text through BinaryFormatter and inserts it under a fresh GUID, with
 * enterprise, practice and user taken from the MITAREXMisc given to the constructor. LoadReport
 * selects that text by id and rebuilds the object, and UpdateLastRanBy stamps the row with the
 * current user and time. Each call opens its own DatabaseClient on InstanceMgr.ProcessInstance and
 * disposes it. Errors go to a message box unless SilentMode is set, and what happens in SilentMode
 * differs per method.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Epm.Components.Misc;
using System.Runtime.Serialization;

namespace GalraNo.Shared.ReportSnapshot
{
    public class NGSnapshotSerializer
    {
        private MITAREXMisc moMisc;
        private GalraNo.Epm.Components.Odbc.NGEPMCDB moODBC = new GalraNo.Epm.Components.Odbc.NGEPMCDB();
        /// <summary>
        /// Last result of LoadReport, set to null after a failed load; LoadReport returns this
        /// field.
        /// </summary>
        private NGSnapshot moSnapshot;




        public NGSnapshotSerializer(MITAREXMisc pMisc, GalraNo.Epm.Components.Odbc.NGEPMCDB pODBC )

        {
            moMisc = pMisc;
            moODBC = pODBC;

        }

        public void SaveReport(NGSnapshot pSnapshot, String sReportName, String sReportDescription)
        {
            String sReportObject = SerializeObject(pSnapshot);


            var parameters = new List<GalraNo.Data.SmartParam>();
   
            // A new GUID on every call, so saving the same snapshot twice inserts two rows; this
            // id, as a string, is what LoadReport and UpdateLastRanBy take.
            parameters.Add(new SmartParam("@report_id", Guid.NewGuid(), System.Data.ParameterDirection.Input));
            parameters.Add(new SmartParam("@report_name", sReportName, System.Data.ParameterDirection.Input));
            parameters.Add(new SmartParam("@report_description", sReportDescription, System.Data.ParameterDirection.Input));
            parameters.Add(new SmartParam("@enterprise_id", moMisc.EnterpriseID, System.Data.ParameterDirection.Input));
            parameters.Add(new SmartParam("@practice_id", moMisc.PracticeID, System.Data.ParameterDirection.Input));
            parameters.Add(new SmartParam("@report_object", sReportObject, System.Data.ParameterDirection.Input));
            // Both audit columns start as the current user; UpdateLastRanBy later overwrites only
            // modified_by.
            parameters.Add(new SmartParam("@created_by", moMisc.User, System.Data.ParameterDirection.Input));
            parameters.Add(new SmartParam("@modified_by", moMisc.User, System.Data.ParameterDirection.Input));


            StringBuilder lsSQL = new StringBuilder();
            lsSQL.Append("INSERT ");
            lsSQL.Append("INTO report_snapshots (report_id, report_name, report_description, enterprise_id, practice_id, report_object, created_by, modified_by ) ");
            lsSQL.Append("VALUES (@report_id, @report_name, @report_description, @enterprise_id, @practice_id, @report_object, @created_by, @modified_by) ");

            GalraNo.Data.DatabaseClient ldbclient = new GalraNo.Data.DatabaseClient(InstanceMgr.ProcessInstance);
            using (ldbclient)
            {
                try
                {
                    ldbclient.ExecuteNonQuery(lsSQL.ToString(), parameters.ToArray());
                }
                catch (Exception ee)
                {
                    // Interactive callers see the error and the method returns as if it had saved;
                    // in SilentMode the exception reaches the caller instead.
                    if (!moMisc.SilentMode)
                    {
                        MessageBox.Show(ee.ToString());
                    }
                    else
                    {
                        throw;
                    }

                }

            }
        }

        public NGSnapshot LoadReport(String sReportID)
        {
            StringBuilder lsSQL = new StringBuilder();
            String sReport = null;
            // Outside the try, so an id that is not a GUID string throws FormatException to the
            // caller even in SilentMode.
            Guid loReportID = new Guid(sReportID);
            var parameters = new List<GalraNo.Data.SmartParam>();
            parameters.Add(new SmartParam("@report_id", loReportID, System.Data.ParameterDirection.Input));


            lsSQL.Append("SELECT ");
            lsSQL.Append("report_object FROM report_snapshots WHERE report_id = @report_id ");
            
            GalraNo.Data.DatabaseClient ldbclient = new GalraNo.Data.DatabaseClient(InstanceMgr.ProcessInstance);
            using (ldbclient)
            {
                try
                {

                    using (var ldt = new GalraNo.Data.SmartDataReader(lsSQL.ToString(), ldbclient, parameters.ToArray()))
                    {


                        // If several rows match, the last one read wins; if none match, sReport
                        // stays null.
                        while (ldt.Read())
                        {
                            sReport = ((GalraNo.Core.NGValue)ldt["report_object"]).GetString();

                        }



                    }
                    
                 // With no matching row, sReport is null and Convert.FromBase64String throws,
                 // which the catch below turns into a null result.
                 moSnapshot = DeSerializeObject(sReport);


            }
            catch (Exception ee)
            {
                moSnapshot = null;
                // Unlike SaveReport, SilentMode here does not rethrow, so callers get null and
                // must check for it.
                if (!moMisc.SilentMode)
                {
                    MessageBox.Show(ee.ToString());
                }
            }
            

            }
            return moSnapshot;
        }

        public void UpdateLastRanBy(String sReportId)
        {
            StringBuilder lsSQL = new StringBuilder();
            Guid loReportID = new Guid(sReportId);

            var parameters = new List<GalraNo.Data.SmartParam>();
            parameters.Add(new SmartParam("@report_id", loReportID, System.Data.ParameterDirection.Input));
            parameters.Add(new SmartParam("@modified_by", moMisc.User, System.Data.ParameterDirection.Input));
            // Local time of this machine, not the database server's clock.
            parameters.Add(new SmartParam("@modify_timestamp", DateTime.Now, System.Data.ParameterDirection.Input));
            lsSQL.Append("UPDATE ");
            lsSQL.Append("report_snapshots SET modified_by = @modified_by, modify_timestamp = @modify_timestamp ");
            lsSQL.Append("WHERE report_id = @report_id ");

            GalraNo.Data.DatabaseClient ldbclient = new GalraNo.Data.DatabaseClient(InstanceMgr.ProcessInstance);
            using (ldbclient)
            {
                try
                {
                    ldbclient.ExecuteNonQuery(lsSQL.ToString(), parameters.ToArray());
                }
                catch (Exception ee)
                {
                    // Every failure ends here without rethrowing, so in SilentMode the caller gets
                    // no sign that the update failed.
                    if (!moMisc.SilentMode)
                    {
                        MessageBox.Show(ee.ToString());
                    }


                }

            }
        }
        
        
        private String SerializeObject(NGSnapshot pSnapshot)
        {
            MemoryStream stream = new MemoryStream();
            System.Runtime.Serialization.Formatters.Binary.BinaryFormatter binFormatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();

            try
            {


                binFormatter.Serialize(stream, pSnapshot);
                stream.Flush();
                stream.Position = 0;

                // Base64 lets the binary stream go into report_object as text; each 3 bytes become
                // 4 characters, so 300 bytes are stored as 400 characters.
                return Convert.ToBase64String(stream.ToArray());



            }
            catch (SerializationException ee)
            {
                Console.WriteLine("Failed to serialize. Reason: " + ee.Message);
                throw;
            }

        }//end SerializeObject

        private NGSnapshot DeSerializeObject(string base64String)
        {
   
                // The text must be base64 produced by SerializeObject; anything else throws
                // FormatException.
                Byte[] bytes = Convert.FromBase64String(base64String);
                MemoryStream stream = new MemoryStream(bytes, 0, bytes.Length);
                stream.Write(bytes, 0, bytes.Length);
                // Write left the position at the end of the buffer, so it must be rewound or
                // Deserialize would start reading at the end.
                stream.Position = 0;
                System.Runtime.Serialization.Formatters.Binary.BinaryFormatter binFormatter = new System.Runtime.Serialization.Formatters.Binary.BinaryFormatter();
                // Every type name in the payload passes through SnapshotTypesBinder, so a payload
                // naming any other type fails with SerializationException.
                binFormatter.Binder = new SnapshotTypesBinder();
                return (NGSnapshot)binFormatter.Deserialize(stream);
     
        }

        /// <summary>
        /// Binds only the types that SerializeObject writes for a snapshot (its report columns and
        /// report properties), and refuses any other type.
        /// </summary>
        private sealed class SnapshotTypesBinder : SerializationBinder
        {
            private static readonly Type[] SnapshotTypes =
            {
                typeof(NGSnapshot),
                typeof(GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns),
                typeof(GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.SQL_ANDOR),
                typeof(GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType),
                typeof(GalraNo.Epm.Components.Reports.Properties.MITAREXRptProperties)
            };

            public override Type BindToType(string assemblyName, string typeName)
            {
                foreach (Type snapshotType in SnapshotTypes)
                {
                    // Only the full type name is compared and assemblyName is ignored, so a
                    // snapshot written by another build of the same assemblies still binds; nested
                    // types arrive with a plus sign, such as MITAREXReportColumns+DateType, which
                    // matches their FullName.
                    if (snapshotType.FullName == typeName)
                    {
                        return snapshotType;
                    }
                }

                // In LoadReport this lands in its catch, which yields a null snapshot.
                throw new SerializationException("A stored snapshot holds a type that is not part of a snapshot: " + typeName);
            }
        }
    }
}
