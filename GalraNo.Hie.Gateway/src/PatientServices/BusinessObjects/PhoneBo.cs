/*
 * One contact entry, either a phone or an email address, with a type, an optional extension and an
 * optional comment; PhoneBoMapper stores email addresses in Number with PhoneType.Email.
 */
#region Namespaces

using GalraNo.Hie.Core.Extensions;


#endregion

namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    public class PhoneBo
    {
        #region Constructors

        public PhoneBo()
        {
        }

        /// <summary>
        /// Each constructor sets only the values passed to it, and every string it does not receive
        /// stays null.
        /// </summary>
        public PhoneBo(string number, PhoneType type)
        {
            Number = number;
            PhoneType = type;
        }

        public PhoneBo(string number, PhoneType type, string comment)
        {
            Number = number;
            PhoneType = type;
            Comment = comment;
        }

        public PhoneBo(string number, PhoneType type, string comment, string extension)
        {
            Number = number;
            PhoneType = type;
            Comment = comment;
            Extension = extension;
        }

        #endregion

        #region Properties

        public string Number { get; set; }

        public string Extension { get; set; }

        public PhoneType PhoneType { get; set; }

        public string Comment { get; set; }

        /// <summary>
        /// Only Number and Extension are checked, so an entry with just a Comment or a PhoneType
        /// set still counts as empty.
        /// </summary>
        public bool IsEmpty
        {
            get
            {
                return Extension.IsNullOrEmpty() && Number.IsNullOrEmpty();
            }
        }

        #endregion
    }
}
