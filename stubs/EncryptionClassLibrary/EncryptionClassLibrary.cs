// Stand-in for the outside library EncryptionClassLibrary, which is not part of this project and
// not served by any package registry. It is NOT a decryptor: Symmetric.Decrypt hands the data on
// unchanged, so XMLDataInterface reads the project's own plain chipConfig XML (see README.md).
// Only the members that XMLDataInterface calls are here.
using System.Text;

namespace EncryptionClassLibrary
{
    namespace Encryption
    {
        /// <summary>A block of bytes, made from text or from raw bytes.</summary>
        public class Data
        {
            private readonly byte[] _bytes;

            public Data(string text)
            {
                _bytes = Encoding.UTF8.GetBytes(text);
            }

            public Data(byte[] bytes)
            {
                _bytes = bytes;
            }

            /// <summary>The bytes as UTF-8 text.</summary>
            public override string ToString()
            {
                return Encoding.UTF8.GetString(_bytes);
            }
        }

        /// <summary>Symmetric cipher front; this stand-in decrypts nothing.</summary>
        public class Symmetric
        {
            public enum Provider { TripleDES }

            public Symmetric(Provider provider, bool useDefaultInitializationVector)
            {
            }

            /// <summary>Returns the data unchanged: the key is not used.</summary>
            public Data Decrypt(Data encryptedData, Data key)
            {
                return encryptedData;
            }
        }
    }
}
