// Written for the build from its callers (no declaration of it is in the repo).
namespace A
{
    /// <summary>
    /// Bit helpers of the palette code: H gives the mask of the given number of bits (the
    /// library's BitUtils.GetMask).
    /// </summary>
    internal sealed class WS
    {
        private WS()
        {
        }

        public static uint H(int bits)
        {
            return App.Metadata.BitUtils.GetMask(bits);
        }
    }

    /// <summary>
    /// Per-depth tables of the palette code: C the highest value of each bit depth, D half of it
    /// (the library's MathHelper tables).
    /// </summary>
    internal sealed class ZE
    {
        public static readonly uint[] C = App.Metadata.MathHelper.MaxValuesByBitDepth;
        public static readonly uint[] D = App.Metadata.MathHelper.HalfValueByBitDepth;

        private ZE()
        {
        }
    }
}
