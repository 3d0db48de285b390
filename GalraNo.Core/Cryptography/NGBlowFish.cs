using System;
using System.Numerics;
using System.Text;

namespace GalraNo.Core.Cryptography
{
    /// <summary>
    /// Blowfish (Schneier, 1993) on strings: UTF-8 text, PKCS#5 padding, ECB blocks, upper-case hex out.
    /// The P-array and S-boxes start from the hex digits of pi, computed once here.
    /// </summary>
    public class NGBlowFish
    {
        /// <summary>Key used when none is given.</summary>
        public const string DefaultKey = "GalraNo.Core.NGBlowFish";

        private static uint[] s_PiWords;
        private static readonly object s_Lock = new object();

        private readonly string m_Key;

        public NGBlowFish() : this(DefaultKey)
        {
        }

        public NGBlowFish(string key)
        {
            m_Key = string.IsNullOrEmpty(key) ? DefaultKey : key;
        }

        public string EncryptString(string text)
        {
            return EncryptString(text, m_Key);
        }

        public string DecryptString(string hex)
        {
            return DecryptString(hex, m_Key);
        }

        public string EncryptString(string text, string key)
        {
            if (text == null)
                return null;
            Engine e = new Engine(Encoding.UTF8.GetBytes(string.IsNullOrEmpty(key) ? m_Key : key));
            byte[] data = Encoding.UTF8.GetBytes(text);
            int pad = 8 - data.Length % 8;
            byte[] buf = new byte[data.Length + pad];
            Buffer.BlockCopy(data, 0, buf, 0, data.Length);
            for (int i = data.Length; i < buf.Length; i++)
                buf[i] = (byte)pad;
            for (int i = 0; i < buf.Length; i += 8)
                e.Block(buf, i, true);
            StringBuilder sb = new StringBuilder(buf.Length * 2);
            foreach (byte b in buf)
                sb.Append(b.ToString("X2"));
            return sb.ToString();
        }

        public string DecryptString(string hex, string key)
        {
            if (string.IsNullOrEmpty(hex))
                return hex;
            if (hex.Length % 16 != 0)
                throw new FormatException("Blowfish cipher text is not a whole number of blocks.");
            Engine e = new Engine(Encoding.UTF8.GetBytes(string.IsNullOrEmpty(key) ? m_Key : key));
            byte[] buf = new byte[hex.Length / 2];
            for (int i = 0; i < buf.Length; i++)
                buf[i] = Convert.ToByte(hex.Substring(i * 2, 2), 16);
            for (int i = 0; i < buf.Length; i += 8)
                e.Block(buf, i, false);
            int pad = buf[buf.Length - 1];
            if (pad < 1 || pad > 8)
                throw new FormatException("Blowfish cipher text has a bad padding.");
            return Encoding.UTF8.GetString(buf, 0, buf.Length - pad);
        }

        /// <summary>Raw Blowfish on one key; Block en/decrypts 8 bytes in place (big-endian halves).</summary>
        internal sealed class Engine
        {
            private readonly uint[] P = new uint[18];
            private readonly uint[] S = new uint[1024];

            public Engine(byte[] key)
            {
                if (key == null || key.Length == 0 || key.Length > 56)
                    throw new ArgumentException("A Blowfish key holds 1 to 56 bytes.");
                uint[] pi = PiWords();
                Array.Copy(pi, 0, P, 0, 18);
                Array.Copy(pi, 18, S, 0, 1024);
                int k = 0;
                for (int i = 0; i < 18; i++)
                {
                    uint d = 0;
                    for (int j = 0; j < 4; j++)
                        d = (d << 8) | key[k++ % key.Length];
                    P[i] ^= d;
                }
                uint l = 0, r = 0;
                for (int i = 0; i < 18; i += 2) { Encipher(ref l, ref r); P[i] = l; P[i + 1] = r; }
                for (int i = 0; i < 1024; i += 2) { Encipher(ref l, ref r); S[i] = l; S[i + 1] = r; }
            }

            private uint F(uint x)
            {
                return ((S[x >> 24] + S[256 + ((x >> 16) & 0xff)]) ^ S[512 + ((x >> 8) & 0xff)]) + S[768 + (x & 0xff)];
            }

            public void Encipher(ref uint l, ref uint r)
            {
                for (int i = 0; i < 16; i++) { l ^= P[i]; r ^= F(l); uint t = l; l = r; r = t; }
                { uint t = l; l = r; r = t; }
                r ^= P[16]; l ^= P[17];
            }

            public void Decipher(ref uint l, ref uint r)
            {
                for (int i = 17; i > 1; i--) { l ^= P[i]; r ^= F(l); uint t = l; l = r; r = t; }
                { uint t = l; l = r; r = t; }
                r ^= P[1]; l ^= P[0];
            }

            public void Block(byte[] b, int o, bool encrypt)
            {
                uint l = (uint)(b[o] << 24 | b[o + 1] << 16 | b[o + 2] << 8 | b[o + 3]);
                uint r = (uint)(b[o + 4] << 24 | b[o + 5] << 16 | b[o + 6] << 8 | b[o + 7]);
                if (encrypt) Encipher(ref l, ref r); else Decipher(ref l, ref r);
                b[o] = (byte)(l >> 24); b[o + 1] = (byte)(l >> 16); b[o + 2] = (byte)(l >> 8); b[o + 3] = (byte)l;
                b[o + 4] = (byte)(r >> 24); b[o + 5] = (byte)(r >> 16); b[o + 6] = (byte)(r >> 8); b[o + 7] = (byte)r;
            }
        }

        /// <summary>The first 1042 32-bit words of the fraction of pi (Machin's formula, fixed point).</summary>
        private static uint[] PiWords()
        {
            lock (s_Lock)
            {
                if (s_PiWords != null)
                    return s_PiWords;
                const int words = 18 + 1024;
                int bits = words * 32 + 64;
                BigInteger one = BigInteger.One << bits;
                BigInteger pi = 4 * (4 * ArcCotan(5, one) - ArcCotan(239, one));
                BigInteger frac = (pi - (3 * one)) >> 64;
                uint[] w = new uint[words];
                for (int i = words - 1; i >= 0; i--)
                {
                    w[i] = (uint)(frac & 0xFFFFFFFF);
                    frac >>= 32;
                }
                s_PiWords = w;
                return w;
            }
        }

        private static BigInteger ArcCotan(int x, BigInteger one)
        {
            BigInteger sum = 0, term = one / x, x2 = (BigInteger)x * x;
            for (int n = 1; !term.IsZero; n += 2)
            {
                sum += ((n / 2) % 2 == 0) ? term / n : -(term / n);
                term /= x2;
            }
            return sum;
        }
    }
}
