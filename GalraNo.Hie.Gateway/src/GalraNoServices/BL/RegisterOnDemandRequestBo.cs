/*
 * Holds the person id, an optional XML parameters string and the purpose for an on-demand
 * registration request.
 */
using System;
using GalraNo.Interfaces.Common;

namespace GalraNo.Hie.Gateway.GalraNoServices.BL
{
    public class RegisterOnDemandRequestBo
    {
        public Guid PersonId { get; set; }

        public string Parameters { get; set; }

        public Purpose Purpose { get; set; }
    }
}
