using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.Plugins
{
    public class nonXMLContentType
    {
    }

    public class xmlContentType
    {
    }

}
