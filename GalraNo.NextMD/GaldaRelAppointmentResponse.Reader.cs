using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Appointments
{
    // A response read from its row (table nx_appointment_response), as the response collections load them.
    public partial class GaldaRelAppointmentResponse
    {
        public GaldaRelAppointmentResponse(IDataReader reader)
            : base(reader)
        { }
    }
}
