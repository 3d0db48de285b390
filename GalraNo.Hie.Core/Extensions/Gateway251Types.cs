using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Core.Extensions
{
    public static class CollectionExtensions
    {
    }

}
