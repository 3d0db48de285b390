/*
 * Averages three channel values, truncating the division by 3. Select returns one of two shared
 * calculators: the uint one for depths below 30, and otherwise one that sums in ulong so three
 * uint values cannot wrap.
 */
namespace ColorConversion {
    using System.Runtime;

    internal abstract class AverageCalculator {
        private static readonly int wideDepthThreshold = 30;
        private static AverageCalculator integerCalculator = new IntegerAverageCalculator();
        private static AverageCalculator wideCalculator = new WideAverageCalculator();

        protected AverageCalculator() {
        }

        public abstract uint Calculate(uint first, uint second, uint third);
        public static AverageCalculator Select(int depth) {
            if (depth < wideDepthThreshold) {
                return integerCalculator;
            }
            return wideCalculator;
        }
    }

    internal sealed class IntegerAverageCalculator : AverageCalculator {
        public IntegerAverageCalculator() {
        }

        public override uint Calculate(uint first, uint second, uint third) {
            // Three values of depth 29 or less sum to under 2^32, so uint addition does not wrap;
            // for example 10, 11 and 13 average to 11.
            return ((first + second) + third) / 3;
        }
    }

    internal sealed class WideAverageCalculator : AverageCalculator {
        public WideAverageCalculator() {
        }

        public override uint Calculate(uint first, uint second, uint third) {
            return (uint) ((((ulong) first + (ulong) second) + ((ulong) third)) / ((ulong) 3L));
        }
    }
}
