// The message type codes the round-trip tests (the *UnitTest classes) look for in the queues; the
// helper that held them is not in the first commit. Written from the tests' own use.
namespace GalraNo.NextMD.MessageHandlers
{
    public static class TestHelper
    {
        /// <summary>The message types the tests check (by name).</summary>
        public enum eMessageTypes
        {
            PING_SYS
        }
    }
}
