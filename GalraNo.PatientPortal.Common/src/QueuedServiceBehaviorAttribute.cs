/*
 * Marker attribute with no data, allowed once per class and not passed on to derived classes.
 */
namespace GalraNo.PatientPortal.Common
{
    using System;

    [
            AttributeUsage(
                    AttributeTargets.Class,
                    AllowMultiple = false,
                    Inherited = false)
    ]
    public sealed class QueuedServiceBehaviorAttribute : Attribute
    {
        public QueuedServiceBehaviorAttribute()
        {
        }

    }
}
