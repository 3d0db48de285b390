using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.AdminChannelService.CodeTable
{
    public class CodeTableDto
    {
    }

    public class GetCodeTableRequest
    {
        public string CodeType { get; set; }
    }

}
