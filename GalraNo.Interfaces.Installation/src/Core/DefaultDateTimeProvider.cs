/*
 * Supplies the local system clock through IDateTimeProvider, either as a DateTime or as its tick
 * count.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Core
{
    public class DefaultDateTimeProvider : IDateTimeProvider
    { 
        public DateTime GetNow()
        {
            return DateTime.Now;
        }

        public long GetCurrentTicks()
        {
            // Reads the clock separately from GetNow, so the two calls can return different
            // moments.
            return DateTime.Now.Ticks;
        }
    }
}
