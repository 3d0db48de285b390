/*
 * Exception type that carries only a message, passed unchanged to Exception.
 */
using System;

namespace RenbeTor.IWS.FileLink {
    internal class EXTException : Exception {
        public EXTException(string message) : base(message) {
        }
    }
}
