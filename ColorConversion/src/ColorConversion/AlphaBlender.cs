/*
 * Blends a channel value over a background, premultiplies it by alpha, or divides premultiplied
 * alpha back out, using integer arithmetic for one bit depth. Each bit depth supplies its own
 * maximum value and rounding offset from MathHelper's tables. A static table, built once, holds
 * one blender per depth from 1 to BitUtils.WordBits. Depths below 16 get LowDepthAlphaBlender,
 * which works in uint; depths of 16 and up get HighDepthAlphaBlender, which widens its products to
 * ulong.
 */
namespace ColorConversion {
    using App.Metadata;
    using System.Runtime;

    internal abstract class AlphaBlender {
        private static int wideDepthThreshold;
        private static AlphaBlender[] blenders;

        static AlphaBlender() {
            wideDepthThreshold = 0x10;
            // Slot i - 1 holds the blender for depth i, so each depth from 1 to WordBits has one
            // shared instance.
            blenders = new AlphaBlender[BitUtils.WordBits];
            for (int i = BitUtils.WordBits; 0 < i; i--) {
                if (i >= wideDepthThreshold) {
                    blenders[i - 1] = new HighDepthAlphaBlender(i);
                }
                else {
                    blenders[i - 1] = new LowDepthAlphaBlender(i);
                }
            }
        }

        protected AlphaBlender() {
        }

        public abstract uint BlendWithAlpha(uint color, uint background, uint alpha);
        public abstract uint BlendWithPremultipliedAlpha(uint color, uint background, uint alpha);
        public abstract uint ExtractColorFromPremultiplied(uint color, uint alpha);
        public static AlphaBlender GetBlender(int depth) {
            // There is no range check: depth 0 or a depth above WordBits throws
            // IndexOutOfRangeException.
            return blenders[depth - 1];
        }

        public abstract uint Premultiply(uint color, uint alpha);
    }

    internal sealed class LowDepthAlphaBlender : AlphaBlender {
        private readonly uint halfValue;
        private readonly uint maxValue;

        public LowDepthAlphaBlender(int colorDepth) {
            this.halfValue = MathHelper.HalfValueByBitDepth[colorDepth];
            this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
        }


        public override uint BlendWithAlpha(uint color, uint background, uint alpha) {
            // Color is weighted by alpha and background by maxValue - alpha, then the rounding
            // offset is added before dividing by maxValue. Alpha must not exceed maxValue, or the
            // unsigned subtraction wraps.
            return ((color * alpha) + (background * (this.maxValue - alpha)) + this.halfValue) / this.maxValue;
        }

        public override uint BlendWithPremultipliedAlpha(uint color, uint background, uint alpha) {
            // The color already carries its alpha, so only the background is scaled.
            return color + (((background * (this.maxValue - alpha)) + this.halfValue) / this.maxValue);
        }


        public override uint Premultiply(uint color, uint alpha) {
            // With maxValue 255 and halfValue 127, Premultiply(200, 128) gives (25600 + 127) / 255
            // = 100.
            return ((color * alpha) + this.halfValue) / this.maxValue;
        }

        public override uint ExtractColorFromPremultiplied(uint color, uint alpha) {
            // Half of alpha is the rounding offset for the division by alpha below.
            uint num = alpha >> 1;
            // Alpha is unsigned, so this catches zero and returns 0 instead of dividing by it.
            if (alpha <= 0) {
                return 0;
            }
            // With maxValue 255, color 100 and alpha 128, the result is (25500 + 64) / 128 = 199.
            return ((color * this.maxValue) + num) / alpha;
        }
    }

    internal sealed class HighDepthAlphaBlender : AlphaBlender {
        private readonly ulong halfValue;
        private readonly ulong maxValue;

        public HighDepthAlphaBlender(int colorDepth) {
            this.halfValue = MathHelper.HalfValueByBitDepth[colorDepth];
            this.maxValue = MathHelper.MaxValuesByBitDepth[colorDepth];
        }


        public override uint BlendWithAlpha(uint color, uint background, uint alpha) {
            // Alpha is cast to ulong and maxValue is already ulong, so both products are computed
            // in 64 bits before the result is narrowed back to uint.
            return (uint) (((this.halfValue + (color * ((ulong) alpha))) + (background * (this.maxValue - alpha))) / this.maxValue);
        }

        public override uint BlendWithPremultipliedAlpha(uint color, uint background, uint alpha) {
            return (uint) (color + (((background * (this.maxValue - alpha)) + this.halfValue) / this.maxValue));
        }


        public override uint Premultiply(uint color, uint alpha) {
            return (uint) (((color * ((ulong) alpha)) + this.halfValue) / this.maxValue);
        }

        public override uint ExtractColorFromPremultiplied(uint color, uint alpha) {
            ulong num = alpha >> 1;
            if (alpha <= 0) {
                return 0;
            }
            return (uint) (((color * this.maxValue) + num) / alpha);
        }
    }
}
