using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Documents
{
    [TestFixture]
    public partial class TestViewableHieDocument
    {
    }
}
