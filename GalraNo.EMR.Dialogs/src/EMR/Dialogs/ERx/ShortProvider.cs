namespace GalraNo.EMR.Dialogs.ERx
{
    using System;

    /// <summary>
    /// Short Provider class
    /// </summary>
    internal class ShortProvider
    {
        private string _providerId;
        private string _lastName;
        private string _firstName;

        /// <summary>
        /// The default constructor
        /// </summary>
        public ShortProvider()
        {
            // All fields start empty so ToString can read FirstName.Length safely on a default
            // instance.
            _lastName = string.Empty;
            _firstName = String.Empty;
            _providerId = string.Empty;
        }

        /// <summary>
        /// The provider identifier
        /// </summary>
        public string ProviderId
        {
            get
            {
                return _providerId;
            }

            set
            {
                _providerId = value;
            }
        }

        /// <summary>
        /// The last name
        /// </summary>
        public string LastName
        {
            get
            {
                return _lastName;
            }

            set
            {
                _lastName = value;
            }
        }

        /// <summary>
        /// The first name
        /// </summary>
        public string FirstName
        {
            get
            {
                return _firstName;
            }

            set
            {
                _firstName = value;
            }
        }

        /// <summary>
        /// Display the value as a string
        /// </summary>
        /// <returns>Returns a Last,First name</returns>
        public override string ToString()
        {
            // The comma is added only when a first name exists, so the "<All Providers>" entry
            // shows its last name alone and "Smith","Ann" shows as "Smith, Ann". A null FirstName
            // assigned later would throw here.
            return string.Format("{0}{1}{2}", LastName, (FirstName.Length > 0 ? ", " : ""), FirstName);
        }
    }
}
