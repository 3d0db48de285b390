using System;
using System.Runtime.Serialization;

namespace GalraNo.Interfaces.Common
{
    /// <summary>
    /// Thrown when an interface message cannot be matched (patient, code, provider) and is parked in
    /// the holding tank for a person to resolve, rather than failed.
    /// </summary>
    [Serializable]
    public class HoldingTankException : Exception
    {
        public HoldingTankException() { }
        public HoldingTankException(string message) : base(message) { }
        public HoldingTankException(string message, Exception innerException) : base(message, innerException) { }
        protected HoldingTankException(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }
}
