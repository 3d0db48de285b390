/*
 * A practice identified by a string id, with its display name.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Security
{
    public class Practice
    {
        public string Id { get; set; }
        public string Name { get; set; }
    }
}
