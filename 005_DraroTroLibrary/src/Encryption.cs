/*
 * Encrypt turns the text into UTF-8 bytes, writes them through a DES encryptor into memory and
 * returns the bytes as Base64, and Decrypt undoes each of these steps in reverse order, so text
 * comes back intact only when both calls get the same key.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Text;

namespace DraroTro.Library
{
    /// <summary>
    /// DES encryption of text with an eight byte key, which also serves as the vector. The
    /// encrypted text is Base64.
    /// </summary>
    [ComVisible(true)]
    public class Encryption
    {
        [ComVisible(true)]
        public static string Encrypt(string text, byte[] key)
        {
            using (DESCryptoServiceProvider des = new DESCryptoServiceProvider())
            using (MemoryStream stream = new MemoryStream())
            {
                // The CryptoStream is disposed before the memory is read, so its final padded
                // block is flushed into the stream first; reading inside this block would miss
                // that block.
                using (CryptoStream crypto = new CryptoStream(stream, des.CreateEncryptor(key, key), CryptoStreamMode.Write))
                {
                    byte[] data = Encoding.UTF8.GetBytes(text);
                    crypto.Write(data, 0, data.Length);
                }
                return Convert.ToBase64String(stream.ToArray());
            }
        }

        [ComVisible(true)]
        public static string Decrypt(string encryptedText, byte[] key)
        {
            // Text that is not Base64 throws in Convert.FromBase64String before any decryption
            // starts.
            using (DESCryptoServiceProvider des = new DESCryptoServiceProvider())
            using (MemoryStream stream = new MemoryStream(Convert.FromBase64String(encryptedText)))
            using (CryptoStream crypto = new CryptoStream(stream, des.CreateDecryptor(key, key), CryptoStreamMode.Read))
            using (StreamReader reader = new StreamReader(crypto, Encoding.UTF8))
            {
                // The reader decodes the decrypted bytes as UTF-8, matching the encoding Encrypt
                // used.
                return reader.ReadToEnd();
            }
        }
    }
}
