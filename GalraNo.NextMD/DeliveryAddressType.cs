// The kinds of recipient a portal message has (the first nine are the message handlers' (138), the only copy of the enum).
using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.Communications
{
    public enum DeliveryAddressType
    {
        Account = 0,
        User,
        UserGroup,
        SecurityGroupList,
        ReportResultsLists,
        UserList,
        UserRouting,
        Practice,
        Person,
        // The kinds the screens name besides; no source gives their values, so they follow on.
        Patient,
        Report,
        Inbox,
        MemorizedReportResult,
        PROVENCTS,
        PatientReportList
    }
}
