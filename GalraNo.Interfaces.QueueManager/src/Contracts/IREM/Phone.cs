/*
 * Holds one phone number, set to an empty string instead of null.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.IREM
{
    public class Phone
    {
        public Phone()
        {
            Number = string.Empty;
        }

        public string Number { get; set; }
    }
}
