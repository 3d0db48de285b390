using System;
using System.Collections.Concurrent;
using System.Threading;
using System.IO;

namespace GalraNo.GaldaRel.Interfaces
{
    /// <summary>
    /// Holds one process-wide Mutex per normalized key. A key that was never added shares the
    /// "default" mutex, so all such callers wait on each other.
    /// </summary>
    internal class SingleInstanceGuard
    {
        /// <summary>
        /// This class has been created  to ensure single instance of a process.
        /// </summary>
        static SingleInstanceGuard()
        {
            // Built once in the static constructor, so "default" exists before any call to
            // GetMutex can look it up.
            m_wsMtxs = new ConcurrentDictionary<string, Mutex>();
            //    Unilaterally created default onstance in case none is created elsewhere.
            //  This will be always used when "default" was passed for key
            //    or when the key was not found.
            m_wsMtxs.GetOrAdd("default", new Mutex());
        }

        private static ConcurrentDictionary<string, Mutex> m_wsMtxs;

        // <summary>
        /// Normalize the key name by triming and making lower case.
        /// </summary>
        /// <param name="key">The key.</param>
        /// <returns></returns>
        private static string GetKey(string key) { return key.Trim().ToLower(); }

        /// <summary>
        /// Adds the mutex for this named lock.
        /// </summary>
        /// <param name="key">The key.</param>
        /// <exception cref="InvalidDataException">Invalid mutex key name provided</exception>
        public static void AddMutex(string key)
        {
            if (string.IsNullOrEmpty(key))
            {
                throw new InvalidDataException("Invalid mutex key name provided");
            }

            // " DB1 " and "db1" both map to "db1", so they name the same mutex and lock each other
            // out.
            string instKey = GetKey(key);
            if (m_wsMtxs.ContainsKey(instKey) == false)
            {
                // A key given as a name makes this a named system mutex, so other processes using
                // the same name on the machine share the lock. GetOrAdd keeps the first mutex if
                // two threads race.
                Mutex dummy = m_wsMtxs.GetOrAdd(instKey, new Mutex(false, instKey));
            }
        }

        // <summary>
        /// Gets the mutex for the named process.  If no name
        /// is passed or the key is not found, returns the default mutex.
        /// </summary>
        /// <param name="key">The key.</param>
        /// <returns></returns>
        public static Mutex GetMutex(string key)
        {
            if (string.IsNullOrEmpty(key))
            {
                return m_wsMtxs["default"];
            }

            string instKey = GetKey(key); 
            // An unknown key falls back to "default" and never throws, so a DBName that was never
            // set still locks against every other caller in the same position.
            if (m_wsMtxs.ContainsKey(instKey) == false)
            {
                return m_wsMtxs["default"];
            }

            return m_wsMtxs[instKey];
        }
    }
}
