/*
 * Plain data holder for a contact's home phone.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    public class ContactInfo
    {
        #region fields

        /// <summary>
        /// Created up front so Home is not null unless a caller sets it to null.
        /// </summary>
        private Phone home = new Phone();

        #endregion

        #region constructor

        public ContactInfo()
        {
        }

        #endregion

        #region properties

        public Phone Home
        {
            get { return home; }
            set { home = value; }
        }

        #endregion

    }
}
