using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data
{
    /// <summary>A location's address (location_mstr).</summary>
    public class LocationData
    {
        public Guid Id { get; set; }
        public string Name { get; set; }
        public string AddressLine1 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
    }

    /// <summary>Location look-ups.</summary>
    public class LocationDbHelper
    {
        /// <summary>The location of that id with its address, or null when there is none.</summary>
        public LocationData GetDetailLocationInfo(Guid locationId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(
                "SELECT location_id, location_name, address_line_1, city, state, zip FROM location_mstr WHERE location_id = @id",
                client, new SmartParam("@id", locationId)))
            {
                if (table.Count == 0)
                    return null;
                SmartRow row = table[0];
                return new LocationData
                {
                    Id = row["location_id"].GetSysGuid(),
                    Name = row["location_name"].GetString(),
                    AddressLine1 = row["address_line_1"].GetString(),
                    City = row["city"].GetString(),
                    State = row["state"].GetString(),
                    Zip = row["zip"].GetString()
                };
            }
        }
    }
}

namespace GalraNo.EMR.Data
{
    /// <summary>A location as the contracts carry it.</summary>
    public static class LocationHelper
    {
        /// <summary>The location of that id (its id and name); null when there is none.</summary>
        public static GalraNo.EMR.Contracts.LocationContract GetLocation(System.Guid locationId)
        {
            LocationData location = new LocationDbHelper().GetDetailLocationInfo(locationId);
            return location == null ? null : new GalraNo.EMR.Contracts.LocationContract { LocationId = location.Id, LocationName = location.Name };
        }
    }
}
