/*
 * Holds one postal address as five strings (two street lines, city, state, zip), each read and
 * written through a plain property with no checking or formatting.
 */
namespace GalraNo.Dialogs
{
    internal class Address
    {
        private string msAddressLine1;
        private string msAddressLine2;
        private string msCity;
        private string msState;
        private string msZip;

        /// <summary>
        /// Every field starts as an empty string rather than null, so a new address can be
        /// concatenated or compared at once; the setters store whatever they are given, null
        /// included.
        /// </summary>
        public Address()
        {
            msAddressLine1 = "";
            msAddressLine2 = "";
            msCity = "";
            msState = "";
            msZip = "";
        }

        public string AddressLine1
        {
            get { return msAddressLine1; }
            set { msAddressLine1 = value; }
        }

        public string AddressLine2
        {
            get { return msAddressLine2; }
            set { msAddressLine2 = value; }
        }

        public string City
        {
            get { return msCity; }
            set { msCity = value; }
        }

        public string State
        {
            get { return msState; }
            set { msState = value; }
        }

        public string Zip
        {
            get { return msZip; }
            set { msZip = value; }
        }

    }
}
