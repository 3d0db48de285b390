/************************************************************
 *                                                          *
 * VectorEntityConnection.cs:                               *
 *                                                          *
 * ImGearVectorEntityConnection class implementation        *
 ************************************************************/
namespace ImageGear.Vector {
    using System;
    /// <summary>
    /// Defines connection entity (Connection).
    /// </summary>
    public class ImGearVectorEntityConnection : ImGearVectorEntity {
        /// <summary>
        /// Being internal, only code in this assembly can construct a connection wrapper; the
        /// native handle passes straight to the base entity constructor, and this class adds no
        /// members of its own.
        /// </summary>
        internal ImGearVectorEntityConnection(IntPtr h): base(h) {}
    }
}
