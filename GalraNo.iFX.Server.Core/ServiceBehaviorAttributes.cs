using System;

namespace GalraNo.iFX.Server.Core
{
    /// <summary>Marks a service class that is hosted for the intranet (its own WCF endpoint).</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false, Inherited = false)]
    public sealed class IntranetServiceBehaviorAttribute : Attribute
    {
        /// <summary>One instance serves every call.</summary>
        public bool Singulate { get; set; }
    }

    /// <summary>Marks a service class that is called in process, without a WCF endpoint.</summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = false, Inherited = false)]
    public sealed class InProcServiceBehaviorAttribute : Attribute
    {
        /// <summary>One instance serves every call.</summary>
        public bool Singleton { get; set; }
    }
}
