using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Core.Wcf.Behaviors
{
    public class Saml2InjectionBehavior
    {
    }

}
