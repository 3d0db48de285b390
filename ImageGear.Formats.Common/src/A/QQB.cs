/*
 * Declares, inside the partial XQB, the settings class QQB, the abstract factory and codec pairs
 * for strip reading and writing, a stream writer, and several numbered enums. A reading factory's
 * A builds an SQB for one image, whose W is then called per strip. A writing factory's A builds a
 * VQB, whose AB is called per strip or tile and whose BB follows. Each factory's B reports the
 * StripCodecType it serves. JQB holds the compression values that ARB and BRB switch on.
 */
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;

namespace A
{
    internal partial class XQB : BAB
    {
        public class QQB : TZ
        {
            //** Fields
            public bool Y;
            public ImGearFillOrder Z;
            public bool P;
            public ImGearPhotoInterpretations AB;
            public bool BB;
            /// <summary>
            /// KB and SB are the only QQB fields that start true; every other field starts at its
            /// type's default.
            /// </summary>
            public bool KB = true;
            public ImGearStripModes CB;
            public int DB;
            public int EB;
            public ImGearCompressions FB;
            public bool GB;
            public bool HB;
            public bool IB;
            public bool JB;
            public bool LB;
            public int MB;
            public int NB;
            public int OB;
            public int PB;
            public bool QB;
            public string RB;
            public bool Q;
            public ImGearTIFFBitonalPaletteMode TB;
            public bool UB;
            public bool SB = true;

        }
        internal abstract class RQB
        {
            /// <summary>
            /// A builds one strip decoder for a given image and strip info; B names the codec kind
            /// the factory serves.
            /// </summary>
            public abstract SQB A(ImGearDIB image, NQB info, KF stream, MQ context);
            public abstract StripCodecType B { get; }
        }

        internal abstract class SQB
        {
            /// <summary>
            /// ARB, the shown implementation, decodes the strip starting at startRow and returns
            /// the first row after it.
            /// </summary>
            public abstract int W(KF stream, int startRow, int strip);
        }

        internal abstract class UQB
        {
            public abstract VQB A(ImGearDIB image, NQB info, KF stream, RM context, WH writer);
            public abstract StripCodecType B { get; }
        }

        internal abstract class VQB
        {
            /// <summary>
            /// AB writes one block from startRow over the column range given by left and width and
            /// returns the next start row; BRB's BB does no work.
            /// </summary>
            public abstract int AB(KF stream, int startRow, int left, int width, int strip);
            public abstract void BB();
        }

        public class WQB : WH
        {
            public WQB()
            {
            }
            /// <summary>
            /// Both overloads pass the buffer range unchanged to stream.XB, one for bytes and one
            /// for 16-bit values.
            /// </summary>
            public override void P(KF stream, byte[] buffer, int offset, int count)
            {
                stream.XB(buffer, offset, count);
            }
            public override void P(KF stream, short[] buffer, int offset, int count)
            {
                stream.XB(buffer, offset, count);
            }
        }

        internal enum StripCodecType
        {
            Simple,
            Group34,
            Deflate,
            LZW,
            JPEG
        }

        /// <summary>
        /// Members after an explicit value count up by one, so EQB runs from 1 to 13.
        /// </summary>
        public enum EQB : ushort
        {
            A = 1,
            B,
            C,
            D,
            E,
            F,
            G,
            H,
            I,
            J,
            K,
            L,
            M
        }

        public enum GQB : ushort
        {
            A = 1,
            B,
            C
        }

        public enum IQB : int
        {
            A = 1,
            B
        }
        public enum HQB : int
        {
            A = 1,
            B,
            /// <summary>
            /// C is 4, so HQB has no member with value 3.
            /// </summary>
            C = 4
        }

        public enum KQB : ushort
        {
            A,
            B,
            C
        }
        public enum CQB : ushort
        {
            /// <summary>
            /// CQB lists A as 2 ahead of B as 1.
            /// </summary>
            A = 2,
            B = 1
        }

        public enum DQB : ushort
        {
            A = 1,
            B,
            C
        }
        public enum LQB : ushort
        {
            A,
            B,
            C
        }
        public enum FQB : ushort
        {
            A = 1,
            B
        }
        /// <summary>
        /// JQB has two runs: A through C are 2 to 4, and D through F are 10 to 12.
        /// </summary>
        public enum JQB
        {
            A = 2,
            B,
            C,
            D = 10,
            E,
            F
        }

        // **************************
        // Private struct            
        // **************************
        private struct TQB
        {
            public OQB A;
            public OQB B;
            public ImGearMetadataNode C;
        }
    }
}
