/*
 * Holds a person's name parts, with IsEmpty true only when every part is null or empty.
 */
#region Namespaces

using GalraNo.Hie.Core.Extensions;


#endregion

namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    public class NameInfoBo
    {
        #region Constructors

        public NameInfoBo()
        {
        }

        /// <summary>
        /// Sets just First and Last; Middle, Prefix, Suffix and Alias stay null until assigned.
        /// </summary>
        public NameInfoBo(string first, string last)
        {
            First = first;
            Last = last;
        }

        #endregion

        #region Properties

        public string First { get; set; }

        public string Last { get; set; }

        public string Middle { get; set; }

        public string Prefix { get; set; }

        public string Suffix { get; set; }

        public string Alias { get; set; }

        /// <summary>
        /// Alias is included, so a name carrying only an alias counts as not empty.
        /// </summary>
        public bool IsEmpty
        {
            get { return First.IsNullOrEmpty() && Last.IsNullOrEmpty() && Middle.IsNullOrEmpty() && Prefix.IsNullOrEmpty() && Suffix.IsNullOrEmpty() && Alias.IsNullOrEmpty(); }
        }

        #endregion
    }
}
