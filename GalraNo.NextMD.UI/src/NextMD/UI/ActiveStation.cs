using System;
using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// A portal form open at a station, registered in ACTIVE_STATIONS (station, practice, user, form) while it
    /// is open so that the host and other programs can see it; the host's own rows there name the station's
    /// active patient.
    /// </summary>
    public class ActiveStation : NGWebObject
    {
        public ActiveStation(GaldaRelSessionGlobals session, string stationId, string formName)
        {
            StationId = stationId;
            FormName = formName;
            MachineName = Environment.MachineName;
            OsUserName = Environment.UserName;
            PracticeId = session.CurrentPracticeEmrId;
            UserId = session.CurrentUserId;
        }

        /// <summary>A registration as read back (the item's row).</summary>
        public ActiveStation(System.Data.IDataReader reader)
        {
            for (int i = 0; i < reader.FieldCount; i++)
            {
                object value = reader.IsDBNull(i) ? null : reader.GetValue(i);
                switch (reader.GetName(i).Trim().ToUpper())
                {
                    case "STATION_ID": StationId = Convert.ToString(value); break;
                    case "PRACTICE_ID": PracticeId = Convert.ToString(value); break;
                    case "USER_ID": UserId = Convert.ToString(value); break;
                    case "APP_NAME": FormName = Convert.ToString(value); break;
                    case "MACHINE_NAME": MachineName = Convert.ToString(value); break;
                    case "OS_USER_NAME": OsUserName = Convert.ToString(value); break;
                }
            }
        }

        public string StationId { get; private set; }
        public string FormName { get; private set; }
        public string PracticeId { get; private set; }
        public string UserId { get; private set; }

        /// <summary>The machine and the network user the item is open at (columns machine_name, os_user_name).</summary>
        public string MachineName { get; private set; }
        public string OsUserName { get; private set; }

        /// <summary>The work station (machine) the item is open at.</summary>
        public string GetStationId()
        {
            return MachineName ?? string.Empty;
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM ACTIVE_STATIONS WHERE station_id = @station_id AND practice_id = @practice_id AND user_id = @user_id AND app_name = @app_name";
        }

        protected override SmartParam[] SQLExistsValues(ClientDatabaseConnection cdb)
        {
            return Keys();
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO ACTIVE_STATIONS (station_id, practice_id, user_id, app_name, machine_name, os_user_name) VALUES (@station_id, @practice_id, @user_id, @app_name, @machine_name, @os_user_name)";
        }

        protected override SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            System.Collections.Generic.List<SmartParam> parms = new System.Collections.Generic.List<SmartParam>(Keys());
            parms.Add(new SmartParam("@machine_name", MachineName ?? string.Empty));
            parms.Add(new SmartParam("@os_user_name", OsUserName ?? string.Empty));
            return parms.ToArray();
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return SQLExistsStatement(cdb);
        }

        protected override SmartParam[] SQLUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return Keys();
        }

        private SmartParam[] Keys()
        {
            return new SmartParam[] { new SmartParam("@station_id", StationId), new SmartParam("@practice_id", PracticeId),
                new SmartParam("@user_id", UserId), new SmartParam("@app_name", FormName) };
        }

        /// <summary>Removes the form's registration.</summary>
        public void Delete(ClientDatabaseConnection cdb)
        {
            cdb.ExecuteNonQuery("DELETE FROM ACTIVE_STATIONS WHERE station_id = @station_id AND practice_id = @practice_id AND user_id = @user_id AND app_name = @app_name", Keys());
        }

        /// <summary>The patient the user has active at this machine in the host; empty where none (or on any failure).</summary>
        public static string GetActivePersonId(ClientDatabaseConnection cdb, GaldaRelSessionGlobals session)
        {
            try
            {
                SmartValue value = cdb.ExecuteSmartValue("SELECT person_id FROM ACTIVE_STATIONS WHERE station_id = @station_id AND practice_id = @practice_id AND user_id = @user_id AND person_id IS NOT NULL",
                    new SmartParam("@station_id", Environment.MachineName), new SmartParam("@practice_id", session.CurrentPracticeEmrId),
                    new SmartParam("@user_id", session.CurrentUserId));
                return value.IsNull ? string.Empty : value.Value.ToString();
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }
    }

    /// <summary>Where an item (by its id) is open: the registrations of the forms that have it open.</summary>
    public class ActiveStationCollection : System.Collections.Generic.List<ActiveStation>
    {
        public ActiveStationCollection(ClientDatabaseConnection cdb, string itemId)
        {
            using (System.Data.IDataReader reader = cdb.Query("SELECT * FROM ACTIVE_STATIONS WHERE station_id = @station_id", System.Data.CommandBehavior.Default,
                new SmartParam("@station_id", itemId ?? string.Empty)))
            {
                while (reader.Read())
                    Add(new ActiveStation(reader));
            }
        }
    }
}
