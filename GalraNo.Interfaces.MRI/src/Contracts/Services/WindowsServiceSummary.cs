/*
 * Describes one installed Windows service by its name, executable directory and file version, and
 * sorts these descriptions by name.
 */
using System;

namespace GalraNo.Interfaces.MRI.Contracts.Services
{
    public class WindowsServiceSummary : IComparable
    {
        public string Name { get; set; }
        public string Path { get; set; }
        public Version Version { get; set; }

        /// <summary>
        /// Null sorts before any summary and any other type throws. Otherwise the order follows
        /// string.CompareTo on Name, which is culture-sensitive.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (obj == null)
            {
                return 1;
            }

            WindowsServiceSummary other = obj as WindowsServiceSummary;
            if (other == null)
            {
                throw new ArgumentException("Can't compare WindowsServiceSummary with other object type.");
            }

            return this.Name.CompareTo(other.Name);
        }
    }
}
