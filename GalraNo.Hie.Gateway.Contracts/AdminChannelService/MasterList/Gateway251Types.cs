using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.MasterList
{
    public class GetMasterListRequest
    {
        public string MasterListType { get; set; }
    }

    public class MasterListDto
    {
    }

}
