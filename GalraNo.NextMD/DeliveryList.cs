using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>
    /// The recipients of a portal message (138 declares the same class in PortalHandlerObjects.cs, with
    /// ExpandReportResults and more: partial here).
    /// </summary>
    public partial class DeliveryList : List<DeliveryAddress>
    {
        private const string SQL_BY_MESSAGE = "SELECT * FROM nx_communication_recipient WHERE communication_id = @communication_id AND delete_ind = 'N'";

        public DeliveryList() { }

        /// <summary>The recipients of a message.</summary>
        public DeliveryList(ClientDatabaseConnection cdb, GaldaRelCommunication communication)
        {
            AddRange(new NGWebArrayList<DeliveryAddress>(cdb, SQL_BY_MESSAGE, new SmartParam("@communication_id", communication.Id)));
        }

        /// <summary>The message's rows addressed to one recipient.</summary>
        public DeliveryList(ClientDatabaseConnection cdb, string communicationId, string addressId)
        {
            AddRange(new NGWebArrayList<DeliveryAddress>(cdb, SQL_BY_MESSAGE + " AND address_id = @address_id",
                new SmartParam("@communication_id", communicationId), new SmartParam("@address_id", addressId)));
        }

        /// <summary>The recipients of one kind.</summary>
        public List<DeliveryAddress> GetByAddressType(DeliveryAddressType type)
        {
            return FindAll(a => a.AddressType == type);
        }

        /// <summary>A copy of the list (the same addresses).</summary>
        public object Clone()
        {
            DeliveryList copy = new DeliveryList();
            copy.AddRange(this);
            return copy;
        }

        /// <summary>Saves the addresses marked deleted.</summary>
        public void DeleteSubset(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            foreach (DeliveryAddress address in FindAll(a => a.IsDeleted))
                address.Save(cdb, currentUser);
        }
    }
}
