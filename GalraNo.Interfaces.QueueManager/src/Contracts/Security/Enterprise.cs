/*
 * An enterprise with its id, name and practices. The constructor starts Practices as an empty
 * list, so items can be added without a null check.
 */
using System.Collections.Generic;

namespace GalraNo.Interfaces.QueueManager.Contracts.Security
{
    public class Enterprise
    {
        public Enterprise()
        {
            Practices = new List<Practice>();
        }

        public string Id { get; set; }
        public string Name { get; set; }
        public List<Practice> Practices { get; set; }
    }
}
