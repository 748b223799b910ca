// Stands in for EncryptUtils of Microsoft.ApplicationBlocks.Data, which no registry serves; written from its callers
// (002 Utils, ConfigFileMethods and the DAL, 001 Sharepoint). Data encryption of stored values: 128-bit-block Rijndael
// exactly as 004 Utils.EncryptString128Bit does it (the same key, padded with X to 32 bytes, and the same IV; ASCII text,
// Base64 output), with the matching decrypt. No caller adds the "!=!enc!=!" prefix that 002 and 004 name
// (Utils.EncryptionPrefix), so EncryptString128Bit puts it in front, IsEncrypted looks for it, and DecryptString128Bit
// takes it off where it is present.
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace Microsoft.ApplicationBlocks.Data
{
    public sealed class EncryptUtils
    {
        private const string EncryptionPrefix = "!=!enc!=!";
        private static readonly byte[] IV = { 121, 241, 10, 1, 132, 74, 11, 39, 255, 91, 45, 78, 14, 211, 22, 62 };

        private EncryptUtils() { }

        public static string EncryptString128Bit(string vstrTextToBeEncrypted)
        {
            byte[] value = Encoding.ASCII.GetBytes(vstrTextToBeEncrypted.Replace("\0", ""));
            using (var rijndael = new RijndaelManaged())
                return EncryptionPrefix + Convert.ToBase64String(Transform(rijndael.CreateEncryptor(Key(), IV), value));
        }

        public static string DecryptString128Bit(string vstrStringToBeDecrypted)
        {
            string text = IsEncrypted(vstrStringToBeDecrypted) ? vstrStringToBeDecrypted.Substring(EncryptionPrefix.Length) : vstrStringToBeDecrypted;
            using (var rijndael = new RijndaelManaged())
                return Encoding.ASCII.GetString(Transform(rijndael.CreateDecryptor(Key(), IV), Convert.FromBase64String(text))).Replace("\0", "");
        }

        public static bool IsEncrypted(string text)
        {
            return text != null && text.StartsWith(EncryptionPrefix, StringComparison.Ordinal);
        }

        // The key as 004 Utils.EncryptString128Bit makes it: truncated to 32 characters, or padded with X.
        private static byte[] Key()
        {
            string key = "YOUR_ENCRYPTION_KEY";
            key = key.Length >= 32 ? key.Substring(0, 32) : key + new string('X', 32 - key.Length);
            return Encoding.ASCII.GetBytes(key);
        }

        private static byte[] Transform(ICryptoTransform transform, byte[] data)
        {
            using (var stream = new MemoryStream())
            {
                using (var crypto = new CryptoStream(stream, transform, CryptoStreamMode.Write))
                {
                    crypto.Write(data, 0, data.Length);
                    crypto.FlushFinalBlock();
                }
                return stream.ToArray();
            }
        }
    }
}
