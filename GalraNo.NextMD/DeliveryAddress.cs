using System;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>
    /// A recipient of a portal message, a row of nx_communication_recipient (138 declares the same class
    /// in PortalHandlerObjects.cs, as a plain class: partial here; the screens save and delete addresses, so
    /// this part gives it its base).
    /// </summary>
    [Serializable]
    public partial class DeliveryAddress : NGWebObject
    {
        public DeliveryAddress(IDataReader reader)
            : base(reader)
        {
            AddressId = Convert.ToString(reader["address_id"]);
            AddressName = Convert.ToString(reader["address_name"]);
            AddressType = (DeliveryAddressType)Convert.ToInt32(reader["address_type"]);
            CommunicationsId = Convert.ToString(reader["communication_id"]);
        }

        /// <summary>A patient (person) as a recipient of the message.</summary>
        public DeliveryAddress(GaldaRelCommunication communication, string personId, string name)
            : this()
        {
            AddressId = personId;
            AddressName = name;
            AddressType = DeliveryAddressType.Patient;
            CommunicationsId = communication.Id;
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_communication_recipient WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_communication_recipient (row_id, communication_id, address_id, address_name, address_type, delete_ind) " +
                "VALUES (@Id, @communication_id, @address_id, @address_name, @address_type, @delete_ind)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_communication_recipient SET communication_id = @communication_id, address_id = @address_id, address_name = @address_name, " +
                "address_type = @address_type, delete_ind = @delete_ind WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return new SmartParam[] { new SmartParam("@Id", Id), new SmartParam("@communication_id", CommunicationsId), new SmartParam("@address_id", AddressId),
                new SmartParam("@address_name", AddressName), new SmartParam("@address_type", (int)AddressType), new SmartParam("@delete_ind", IsDeleted ? "Y" : "N") };
        }

        protected override SmartParam[] SQLUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return SQLInsertValues(cdb, currentUser);
        }
    }
}
