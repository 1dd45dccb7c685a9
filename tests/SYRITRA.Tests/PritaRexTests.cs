/*
 * Checks that PritaRex round-trips text with an eight-character key and rejects a longer one.
 */
using System.Security.Cryptography;
using Xunit;

namespace SYRITRA.Tests
{
    public class PritaRexTests
    {
        [Fact]
        public void EncryptThenDecryptGivesTheTextBack()
        {
            var cipher = new PritaRex("K3y!abcd");
            string encrypted = cipher.Encrypt("Data Source=127.0.0.1,14330;User ID=sa");
            // The ciphertext must differ from the input, or the round trip would pass without
            // encrypting.
            Assert.NotEqual("Data Source=127.0.0.1,14330;User ID=sa", encrypted);
            Assert.Equal("Data Source=127.0.0.1,14330;User ID=sa", cipher.Decrypt(encrypted));
        }

        [Fact]
        public void KeyOfTheWrongLengthFails()
        {
            // ThrowsAny also accepts subclasses of CryptographicException, and the failure may
            // come from the constructor or from Encrypt.
            Assert.ThrowsAny<CryptographicException>(() => new PritaRex("too-long-a-key").Encrypt("x"));
        }
    }
}
