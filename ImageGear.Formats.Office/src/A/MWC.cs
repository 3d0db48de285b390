namespace A {
    using System;

    /// <summary>
    /// Internal class, which defines constants used by the Powerpoint format classes. 
    /// </summary>
    internal static class MWC {
        //------------------------------------------------------------------------

        public static String A {
            // This is a read-only shared string for the Powerpoint format classes, and no code can
            // assign it.
            get { return JZC.B(3782); }
        }
    }
}
