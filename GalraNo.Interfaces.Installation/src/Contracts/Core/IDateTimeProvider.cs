using System;

namespace GalraNo.Interfaces.Installation.Contracts.Core
{
    /// <summary>What the installer calls on DefaultDateTimeProvider (the members its implementations share).</summary>
    public interface IDateTimeProvider
    {
        long GetCurrentTicks();
        DateTime GetNow();
    }
}
