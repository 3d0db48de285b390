using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.DataAccess
{
    public interface ILocationDataAccess
    {
        string GetLocationName(Guid locationId);
    }

    /// <summary>Location names (location_mstr).</summary>
    public class LocationDataAccess : ILocationDataAccess
    {
        public string GetLocationName(Guid locationId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue v = client.ExecuteSmartValue("SELECT location_name FROM location_mstr WHERE location_id = @location_id",
                    new SmartParam("@location_id", locationId));
                return v.IsNull ? string.Empty : v.ToString();
            }
        }
    }
}
