/*
 * Holds a login name, password and PIN as plain strings, with no validation.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Security
{
    public class Credentials
    {
        public string Login { get; set; }
        public string Password { get; set; }
        public string Pin { get; set; }
    }
}
