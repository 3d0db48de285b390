/*
 * A plain pair of a service name and a directory.
 */
namespace GalraNo.Interfaces.MRI.Contracts.Services
{
    public class RosettaServiceSummary
    {
        public string ServiceName { get; set; }

        public string Directory { get; set; }
    }
}
