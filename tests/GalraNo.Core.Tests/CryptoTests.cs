using System;
using System.Security.Cryptography;
using GalraNo.Core.Cryptography;
using Xunit;

namespace GalraNo.Core.Tests
{
    public class CryptoTests
    {
        [Fact]
        public void BlowfishMatchesThePublishedZeroKeyVector()
        {
            // Key 0000000000000000, plain 0000000000000000 -> 4EF997456198DD78 (Schneier's vectors).
            string hex = new NGBlowFish("\0\0\0\0\0\0\0\0").EncryptString("\0\0\0\0\0\0\0\0");
            Assert.StartsWith("4EF997456198DD78", hex);
        }

        [Fact]
        public void BlowfishRoundTripsAndSharedCryptoReadsCoreCipherText()
        {
            string cipher = NGEncrypt.EncryptBlowFish("pässword 1", NGEncrypt.sNG_PASSWORD_KEY);
            Assert.Equal("pässword 1", NGEncrypt.DecryptBlowfish(cipher, NGEncrypt.sNG_PASSWORD_KEY));
            Assert.Equal("pässword 1", new GalraNo.Shared.Crypto.Blowfish().DecryptString(cipher, NGEncrypt.sNG_PASSWORD_KEY));
            var bf = new NGBlowFish();
            Assert.Equal("x", bf.DecryptString(bf.EncryptString("x")));
        }

        [Fact]
        public void BlowfishRejectsTextThatIsNotWholeBlocks()
        {
            Assert.Throws<FormatException>(() => new NGBlowFish().DecryptString("ABCDEF"));
        }

        [Fact]
        public void AesRoundTripsAndAnotherKeyFails()
        {
            string cipher = NGEncrypt.EncryptAES("user name", NGEncrypt.sNG_USER_KEY);
            Assert.Equal("user name", NGEncrypt.DecryptAES(cipher, NGEncrypt.sNG_USER_KEY));
            Assert.NotEqual(cipher, NGEncrypt.EncryptAES("user name", NGEncrypt.sNG_USER_KEY));
            // Another key mostly fails on the padding, but now and then (about one time in 256) the padding of the wrong
            // plain text happens to be valid: then it must still not give the text back.
            string other = null;
            try { other = NGEncrypt.DecryptAES(cipher, NGEncrypt.sNG_PASSWORD_KEY); } catch (CryptographicException) { }
            Assert.NotEqual("user name", other);
        }
    }
}
